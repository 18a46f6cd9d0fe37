' Works out how much one support adds to the resisting side of a slope-stability check on a
' sliding surface made of slices. Mresist_Support is the entry point, and it can return an
' earlier-computed value or a zero it left unset, so it should not be assumed pure. For tiebacks
' it first calls EFF_Tieback, which finds where the tieback crosses the surface and cuts the
' geotechnical capacity down to the bond length past that crossing. The capped force is then
' either turned into a base-shear term about the slip point or added to the crossed slice's force
' fields. In the second case PverticalTiebackSupportAtPointOfApplication also adds a vertical
' component to the slice under the tieback head. Results travel through ByRef arguments (crossing
' point, slice index, capacities) and through the mutated slices of the surface.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Strings
Imports DEEPEX2014.MODGlobal
Imports DEEPEX2014.MOD_Tiebacks
Imports DEEPEX2014.MOD_Supports
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_SoilCodes
Namespace DEEPEX2014
Partial Module MOD_SlopeStabl


#Region "SLOPE STABILITY"
    Partial Public Class SlidingSurface


        ''' <summary>
        ''' Returns the resisting moment per unit width, about point SLP, from support SP in stage
        ''' MyN, plus a base-shear term for tiebacks. It returns 0 when the support is inactive,
        ''' ignored, or filtered out by position. It also returns 0 when the tieback force is routed
        ''' into slice fields.
        ''' </summary>
        Public Function Mresist_Support(ByRef SP As Support, ByRef S As SlidingSurface, ByRef SL As SlopeSearch, ByRef MyN As Integer, ByRef MyB As MOD_BoringClass.Boring, ByRef SLP As SlopePoint, ByRef DR_Side As Integer, ByRef R As Double, ByRef MyU As Integer, ByRef MySoils As List(Of MODsoils.Soil), ByRef tempUserCode As General_SoilCode, ByRef DS As DesignSection, ByRef UseCustomLineMode As Boolean, ByRef UseSlopeCodeB As Boolean, ByRef P3 As MOD_3D_Project.Project3D_Deep, Optional IncludeSoilReinf As Boolean = True) As Double

            ' Exiting here leaves the function's default return value of 0.
            If SP.IsActive(MyN) = False Then Exit Function
            If SL.SUP_Type = CONSTANTS_E.Reinforcement_Calc_Type.IGNORE_SUPPORTS Then Exit Function
            Dim Mq As Double = 0
            Dim Mgeo As Double = 0
            Dim M_Momentperunit As Double = 0
            Dim trig As Double
            Dim tbFSG As Double
            Dim tbFSALL As Double
            Dim iSliceInt As Integer
            Dim Xint As Double
            Dim Yint As Double
            Dim InterVertFaceB As Boolean
            Dim UseMassB As Boolean
            Dim iSliceSup As Integer

            Dim n As Double = 0
            Dim Trim As Double = 0
            ' L0 and L2 are the horizontal extent of the surface, from the first slice's left edge
            ' to the last slice's right edge. Each support type is kept or dropped by comparing
            ' its head X with this span.
            Dim L1 As Integer = S.Slices.GetUpperBound(0)
            Dim L0 As Double = S.Slices(0).Xs1
            Dim L2 As Double = S.Slices(L1).Xs2
            ' Sign applied to the horizontal force component's lever arm. It stays 0 for types not
            ' listed below.
            Dim stri As Double = 0
            Dim Sreinforced As Boolean = False

            Select Case SP.Type
                Case 0

                    ' Besides returning a factor, EFF_Tieback fills tbFSG with the allowable and
                    ' tbFSALL with the ultimate geotechnical capacity. It also sets the crossing
                    ' point, the crossed slice and whether the crossing is on an end face.
                    Mgeo = EFF_Tieback(MyN, SP, S, MyB, P3.Tiebacks, tbFSG, tbFSALL, DR_Side, MyU, MySoils, tempUserCode, DS, Xint, Yint, iSliceInt, InterVertFaceB, UseCustomLineMode, UseSlopeCodeB, P3)
                    stri = 1
                    If Mgeo > 0 Then Mgeo = Mgeo
                    ' Force per unit width is the smaller of the structural value and the
                    ' geotechnical capacity, divided by spacing SP.S. Example: Fx 120, tbFSG 90, S
                    ' 2 gives 45. With no crossing both capacities are 0, so each Min is at most 0
                    ' and the block below is skipped.
                    Select Case SL.SUP_Type
                        Case CONSTANTS_E.Reinforcement_Calc_Type.STRENGTH_NORMAL
                            M_Momentperunit = Math.Min(Math.Abs(SP.Fx(MyN)), tbFSG) / SP.S
                        Case CONSTANTS_E.Reinforcement_Calc_Type.ALLOWABLE
                            M_Momentperunit = Math.Min(SP.PallSTR(MyN), tbFSG) / SP.S
                        Case CONSTANTS_E.Reinforcement_Calc_Type.ULTIMATE_LRFD
                            M_Momentperunit = Math.Min(SP.PultSTR(MyN), tbFSALL) / SP.S
                    End Select
                    If M_Momentperunit > 0 Then
                        If InterVertFaceB = False Then
                            ' Base-crossing case: trig is the supplement of the crossed slice's
                            ' base angle, and that slice's friction FR is used.
                            trig = Math.PI - S.Slices(iSliceInt).an
                            If SL.Option_IncreaseBaseShearDueToTiebacks = False Then
                                Trim = Moment_ForceShearAtSlice(M_Momentperunit, (SP.Angle * Math.PI / 180), Xint, Yint, SLP.X, SLP.Y, trig, S.Slices(iSliceInt).FR)
                                ' The factor is capped at 1 here, so it can only reduce the shear
                                ' term.
                                If SL.UseFactorForTiebackShear = True Then Trim *= Math.Min(SL.FactorTiebackShear, 1)
                            Else
                                Dim LambdaF As Double = 1
                                ' In this branch the factor is applied uncapped.
                                If SL.UseFactorForTiebackShear = True Then LambdaF = SL.FactorTiebackShear
                                S.Slices(iSliceInt).tBtiebacks += ForceShearAtSlice_DueToF(LambdaF * M_Momentperunit, (SP.Angle * Math.PI / 180), Xint, Yint, SLP.X, SLP.Y, trig, S.Slices(iSliceInt).FR)
                                ' Force components relative to the slice direction anDIR: sin
                                ' gives the normal part, abs cos the tangential magnitude.
                                ' FsupX/FsupY hold global components. Each call adds, so repeated
                                ' calls for the same support and surface accumulate.
                                S.Slices(iSliceInt).nTiebacks += M_Momentperunit * System.Math.Sin(SP.Angle * Math.PI / 180 + S.Slices(iSliceInt).anDIR)
                                S.Slices(iSliceInt).TpTiebacks += M_Momentperunit * System.Math.Abs(System.Math.Cos(SP.Angle * Math.PI / 180 + S.Slices(iSliceInt).anDIR))
                                S.Slices(iSliceInt).FsupX += M_Momentperunit * System.Math.Cos(SP.Angle * Math.PI / 180)
                                S.Slices(iSliceInt).FsupY += M_Momentperunit * System.Math.Sin(SP.Angle * Math.PI / 180)
                                ' Setting this makes the function jump past the moment step and
                                ' return 0. The contribution lives only in the slice fields.
                                Sreinforced = True
                                If SL.IgnoreTiebackNormalAtWall = False Then
                                    ' Adds the vertical component at the slice under the tieback
                                    ' head.
                                    iSliceSup = PverticalTiebackSupportAtPointOfApplication(MyN, SP, S, iSliceSup, DS, iSliceInt)
                                End If

                            End If
                        Else
                            ' End-face crossing: friction comes from the soil found at the
                            ' crossing point, not from a slice base. When that FR is not positive,
                            ' Trim stays 0.
                            Dim SCR As MODsoils.Soil = Nothing
                            ' Index 0 means the left end face and uses angle PI/2. Any higher
                            ' index means the last slice's right face and uses the fixed literal
                            ' angle. With a single slice, index 0 always takes the left-face
                            ' branch.
                            If iSliceInt = 0 Then
                                UseMassB = UseSoilMassParameters(Xint, Yint)
                                SCR = SoilAt_XYZ(MyN, Xint, Yint, DS, MyB, MySoils, tempUserCode, True, UseCustomLineMode, UseSlopeCodeB, UseMassB, P3.Slabs, P3, 0)
                                If SCR.FR > 0 Then
                                    Trim = Moment_ForceShearAtSlice(M_Momentperunit, (SP.Angle * Math.PI / 180), Xint, Yint, SLP.X, SLP.Y, Math.PI / 2, SCR.FR)
                                End If
                            ElseIf iSliceInt > 0 Then
                                UseMassB = UseSoilMassParameters(Xint, Yint)
                                SCR = SoilAt_XYZ(MyN, Xint, Yint, DS, MyB, MySoils, tempUserCode, True, UseCustomLineMode, UseSlopeCodeB, UseMassB, P3.Slabs, P3, 0)
                                If SCR.FR > 0 Then
                                    Trim = Moment_ForceShearAtSlice(M_Momentperunit, (SP.Angle * Math.PI / 180), Xint, Yint, SLP.X, SLP.Y, 4.71238898038469, SCR.FR)

                                End If
                            End If

                        End If
                    End If
                    ' The absolute value makes the shear term always add to the result, whatever
                    ' sign Moment_ForceShearAtSlice produced.
                    Trim = Math.Abs(Trim)
                Case 1
                    ' A negative cosine puts the free-length end, X - Lfree*cos, to the right of
                    ' the head. The support is kept only when the head lies in L0..L2 and that end
                    ' lies past L2. Example: L0 0, L2 20, X 15, Lfree 8, angle 180° gives an end
                    ' at 23, so it is kept.
                    If (Math.Cos(SP.Angle * Math.PI / 180) < 0) Then
                        If SP.X < L0 Then
                            n = 0
                            Mresist_Support = 0
                            Exit Function
                        ElseIf SP.X > L2 Then
                            n = 0
                            Mresist_Support = 0
                            Exit Function
                        ElseIf SP.X >= L0 And SP.X - SP.Lfree * Math.Cos(SP.Angle * Math.PI / 180) <= L2 Then
                            n = 0
                            Mresist_Support = 0
                            Exit Function
                        End If
                    Else
                        ' With the far end to the left, the head must lie within L0..L2; a head
                        ' with the far free-length end at or past L0 lies inside and is excluded.
                        If SP.X > L2 Then
                            n = 0
                            Mresist_Support = 0
                            Exit Function
                        ElseIf SP.X <= L2 And SP.X - SP.Lfree * Math.Cos(SP.Angle * Math.PI / 180) >= L0 Then
                            n = 0
                            Mresist_Support = 0
                            Exit Function
                        ElseIf SP.X < L0 Then
                            n = 0
                            Mresist_Support = 0
                            Exit Function
                        End If
                    End If
                    ' n is set but not applied; the force is structural value over spacing.
                    n = 1
                    stri = -1
                    Select Case SL.SUP_Type
                        Case CONSTANTS_E.Reinforcement_Calc_Type.STRENGTH_NORMAL
                            M_Momentperunit = SP.Fx(MyN) / SP.S
                        Case CONSTANTS_E.Reinforcement_Calc_Type.ALLOWABLE
                            M_Momentperunit = SP.PallSTR(MyN) / SP.S
                        Case CONSTANTS_E.Reinforcement_Calc_Type.ULTIMATE_LRFD
                            M_Momentperunit = SP.PultSTR(MyN) / SP.S
                    End Select
                Case 2
                    ' Type 2 first requires the head to lie in L0..L2, then drops supports whose
                    ' free length stays inside the span. stri then depends on which way the
                    ' support points.
                    If SP.X < L0 Then
                        n = 0
                        Mresist_Support = 0
                        Exit Function
                    ElseIf SP.X > L2 Then
                        n = 0
                        Mresist_Support = 0
                        Exit Function
                    End If
                    If Math.Cos(SP.Angle * Math.PI / 180) < 0 Then
                        If SP.X >= L0 And SP.X - SP.Lfree * Math.Cos(SP.Angle * Math.PI / 180) <= L2 Then
                            n = 0
                            Mresist_Support = 0
                            Exit Function
                        End If
                        stri = 1
                    Else
                        If SP.X <= L2 And SP.X - SP.Lfree * Math.Cos(SP.Angle * Math.PI / 180) >= L0 Then
                            n = 0
                            Mresist_Support = 0
                            Exit Function
                        End If
                        stri = -1
                    End If
                    n = 1
                    Select Case SL.SUP_Type
                        Case CONSTANTS_E.Reinforcement_Calc_Type.STRENGTH_NORMAL
                            M_Momentperunit = SP.Fx(MyN) / SP.S
                        Case CONSTANTS_E.Reinforcement_Calc_Type.ALLOWABLE
                            M_Momentperunit = SP.PallSTR(MyN) / SP.S
                        Case CONSTANTS_E.Reinforcement_Calc_Type.ULTIMATE_LRFD
                            M_Momentperunit = SP.PultSTR(MyN) / SP.S
                    End Select
                Case 3
                    ' Unlike type 2, a head beyond L2 pointing right, or beyond L0 pointing left,
                    ' passes. This is because its free end is then also outside the span.
                    If Math.Cos(SP.Angle * Math.PI / 180) < 0 Then
                        If SP.X < L0 Then
                            n = 0
                            Mresist_Support = 0
                            Exit Function
                        ElseIf SP.X >= L0 And SP.X - SP.Lfree * Math.Cos(SP.Angle * Math.PI / 180) <= L2 Then
                            n = 0
                            Mresist_Support = 0
                            Exit Function
                        End If
                    Else
                        If SP.X > L2 Then
                            n = 0
                            Mresist_Support = 0
                            Exit Function
                        ElseIf SP.X <= L2 And SP.X - SP.Lfree * Math.Cos(SP.Angle * Math.PI / 180) >= L0 Then
                            n = 0
                            Mresist_Support = 0
                            Exit Function
                        End If
                    End If
                    stri = -1
                    n = 1
                    Select Case SL.SUP_Type
                        Case CONSTANTS_E.Reinforcement_Calc_Type.STRENGTH_NORMAL
                            M_Momentperunit = SP.Fx(MyN) / SP.S
                        Case CONSTANTS_E.Reinforcement_Calc_Type.ALLOWABLE
                            M_Momentperunit = SP.PallSTR(MyN) / SP.S
                        Case CONSTANTS_E.Reinforcement_Calc_Type.ULTIMATE_LRFD
                            M_Momentperunit = SP.PultSTR(MyN) / SP.S
                    End Select
                Case 4
                    ' Types 4 and 5 check only the head position, and use Fx for every SUP_Type.
                    If SP.X < L0 Then
                        n = 0
                        Mresist_Support = 0
                        Exit Function
                    ElseIf SP.X > L2 Then
                        n = 0
                        Mresist_Support = 0
                        Exit Function
                    Else
                        n = 1
                        stri = 1
                        M_Momentperunit = n * SP.Fx(MyN) / SP.S
                    End If
                Case 5
                    If SP.X < L0 Then
                        n = 0
                        Mresist_Support = 0
                        Exit Function
                    ElseIf SP.X > L2 Then
                        n = 0
                        Mresist_Support = 0
                        Exit Function
                    Else
                        stri = 1
                        n = 1
                        M_Momentperunit = n * SP.Fx(MyN) / SP.S
                    End If

                Case 8, 9, 10
                    ' When IncludeSoilReinf is False, the force and stri stay 0, so only a zero
                    ' moment results.
                    If IncludeSoilReinf = True Then
                        Dim rFx As Double
                        Dim Ttrig As Double
                        Dim TcrossTrig As Double
                        Dim RgeoALL As Double
                        Dim RgeoULT As Double


                        Ttrig = (SP.Angle * Math.PI / 180)
                        TcrossTrig = Ttrig + Math.PI
                        stri = 1
                        Dim iSoilType As Integer
                        ' Returns the reinforcement's tension capacity and sets the crossing point
                        ' and slice. A negative slice index leaves the force at 0.
                        rFx = CAP_MSE_Reinforcement_Tension(MyN, SP, S, MyB, RgeoALL, RgeoULT, DR_Side, MySoils, tempUserCode, DS, Xint, Yint, iSliceInt, InterVertFaceB, iSoilType)
                        If iSliceInt >= 0 Then


                            ' STRENGTH_NORMAL uses Fx alone. ALLOWABLE caps by rFx / FS_GEO and
                            ' ULTIMATE caps by rFx. The division by spacing comes after the cap.
                            Select Case SL.SUP_Type
                                Case CONSTANTS_E.Reinforcement_Calc_Type.STRENGTH_NORMAL
                                    M_Momentperunit = SP.Fx(MyN)
                                    Dim LF_1 As Double = (rFx / SP.SoilReinfResults(MyN).sFu(0))
                                Case CONSTANTS_E.Reinforcement_Calc_Type.ALLOWABLE
                                    M_Momentperunit = SP.PallSTR(MyN)
                                    M_Momentperunit = Math.Min(M_Momentperunit, rFx / SP.FS_GEO(MyN))

                                Case CONSTANTS_E.Reinforcement_Calc_Type.ULTIMATE_LRFD
                                    M_Momentperunit = SP.PultSTR(MyN)
                                    M_Momentperunit = Math.Min(M_Momentperunit, rFx)
                            End Select
                            M_Momentperunit /= SP.S
                        End If
                    End If
            End Select
            If Sreinforced = True Then GoTo DoneMsup

            ' The moment is formed only when the support's elevation is within R of SLP.Y
            ' vertically. Otherwise only Trim is returned.
            If Math.Abs(SLP.Y - SP.Z) <= R Then
                ' Example: type 1 has stri -1, and DR_Side 1 turns it into 1. With SLP (10,20), SP
                ' (4,15), angle 0 and force 50, Mq = 5*1*50*1 - 6*50*0 = 250.
                stri *= -DR_Side
                Mq = (SLP.Y - SP.Z) * stri * M_Momentperunit * Math.Cos(SP.Angle * Math.PI / 180)
                Mq += -(SLP.X - SP.X) * M_Momentperunit * Math.Sin(SP.Angle * Math.PI / 180)
                Mresist_Support = Mq

            End If
            ' Trim is added even when the moment block was skipped. Only type 0 sets it.
            Mresist_Support += Trim

DoneMsup:

        End Function

        ''' <summary>
        ''' Returns a factor from 0 to 1 for how much of the tieback's geotechnical capacity acts
        ''' beyond the sliding surface. It fills RgeoALL/RgeoULT and the crossing outputs, and
        ''' resets iSliceInt to -1 and InterVertFaceB to False before searching.
        ''' </summary>
        Public Function EFF_Tieback(ByRef MyN As Integer, ByRef SP As Support, ByRef S As SlidingSurface, ByRef MyB As MOD_BoringClass.Boring, ByRef TB() As Tieback, ByRef RgeoALL As Double, ByRef RgeoULT As Double, ByRef DR_Side As Integer, ByRef MyU As Integer, ByRef MySoils As List(Of MODsoils.Soil), ByRef tempUserCode As General_SoilCode, ByRef DS As DesignSection, ByRef Xint As Double, ByRef Yint As Double, ByRef iSliceInt As Integer, ByRef InterVertFaceB As Boolean, ByRef UseCustomLineMode As Boolean, ByRef UseSoilCodeB As Boolean, ByRef P3 As Project3D_Deep) As Double
            Dim EffectiveDistanceFromSlidingSurface As Double
            Dim XintTemp As Double
            Dim YintTemp As Double
            'GO TO EXTENT OF TIEBACK TO SLIDING SURFACE AND TIEBACK WILL BE EFFECTIVE AT SLIDING SURFACE
            iSliceInt = -1
            InterVertFaceB = False
            Dim Ang As Double = (SP.Angle * Math.PI / 180)
            Dim xp1 As Double, zp1 As Double
            Dim xp2 As Double, zp2 As Double
            ' Points run back from the head along the tieback angle: (xp1,zp1) is the end of the
            ' free length and (xp2,zp2) the end of the fixed length. Example: head (0,0), angle 0,
            ' Lfree 5, Lfix 10 gives x -5 and -15.
            xp1 = SP.X - SP.Lfree * Math.Cos(Ang)
            zp1 = SP.Z - SP.Lfree * Math.Sin(Ang)
            xp2 = SP.X - (SP.Lfree + SP.Lfix) * Math.Cos(Ang)
            zp2 = SP.Z - (SP.Lfree + SP.Lfix) * Math.Sin(Ang)
            Dim XSB1 As Double
            Dim XSb2 As Double
            ' Each call returns a flag and, in XSB1/XSb2, the surface base elevation at that X.
            Dim P1_X_close_to_base As Boolean = Y_SlidingSurfaceBase(S, xp1, XSB1)
            Dim P2_X_BeyondBase As Boolean = Y_SlidingSurfaceBase(S, xp2, XSb2)
            Dim close2BseB As Boolean = False
            ' Flag false for the free end: full capacities, factor 1. The tested segment now
            ' starts at the head.
            If P1_X_close_to_base = False Then 'NOT CLOSE TO BASE
                EffectiveDistanceFromSlidingSurface = 1
                RgeoALL = SP.PallGEO(MyN)
                RgeoULT = SP.PultGEO(MyN)
                close2BseB = True
                xp1 = SP.X
                zp1 = SP.Z
            Else
                ' Both flags set and both ends at or above the base elevation means no capacity,
                ' and the function returns 0 at once.
                If P1_X_close_to_base And P2_X_BeyondBase Then 'Both ends beyond the sliding surface base so the tieback is not effective
                    If zp1 >= XSB1 And zp2 >= XSb2 Then
                        EffectiveDistanceFromSlidingSurface = 0
                        RgeoALL = 0
                        RgeoULT = 0
                        GoTo DoneEffTieback
                    End If
                End If
                ' Fixed-end flag false but free end at or below the base: treated as fully
                ' effective.
                If P1_X_close_to_base And P2_X_BeyondBase = False Then
                    If (zp1 <= XSB1) Then
                        EffectiveDistanceFromSlidingSurface = 1
                        RgeoALL = SP.PallGEO(MyN)
                        RgeoULT = SP.PultGEO(MyN)
                        close2BseB = True
                        xp1 = SP.X
                        zp1 = SP.Z
                        GoTo DoneTieeff
                    End If
                End If
                ' This case gives full capacities but no jump; it reaches DoneTieeff by falling
                ' through.
                If P1_X_close_to_base And P2_X_BeyondBase Then
                    If zp1 <= XSB1 And zp2 <= XSb2 Then
                        EffectiveDistanceFromSlidingSurface = 1
                        RgeoALL = SP.PallGEO(MyN)
                        RgeoULT = SP.PultGEO(MyN)
                        close2BseB = True
                        xp1 = SP.X
                        zp1 = SP.Z
                    End If
                End If
            End If

DoneTieeff:


            ' The crossing search order is left end face, right end face, then slice bases in
            ' index order. The first hit wins.
            Dim BoolIntersect As Boolean
            Dim i2 As Integer = S.Slices.GetUpperBound(0)
            ' An end face is tested only when it has height, i.e. top above base at that edge.
            If S.Slices(0).ZT1 > S.Slices(0).Zs1 Then
                BoolIntersect = LineSegmentsIntesect(S.Slices(0).Xs1, S.Slices(0).Zs1, S.Slices(0).Xs1, S.Slices(0).ZT1, xp1, zp1, xp2, zp2, XintTemp, YintTemp)
                If BoolIntersect = True Then
                    Xint = XintTemp
                    Yint = YintTemp
                    iSliceInt = 0
                    InterVertFaceB = True
                    GoTo DoneIntersectionCheck
                End If
            End If
            If S.Slices(i2).ZT2 > S.Slices(i2).Zs2 Then
                BoolIntersect = LineSegmentsIntesect(S.Slices(i2).Xs2, S.Slices(i2).Zs2, S.Slices(i2).Xs2, S.Slices(i2).ZT2, xp1, zp1, xp2, zp2, XintTemp, YintTemp)
                If BoolIntersect = True Then
                    Xint = XintTemp
                    Yint = YintTemp
                    iSliceInt = i2
                    InterVertFaceB = True
                    GoTo DoneIntersectionCheck
                End If
            End If
            Dim h As Int32

            For h = 0 To i2

                BoolIntersect = LineSegmentsIntesect(S.Slices(h).Xs1,
                                                     S.Slices(h).Zs1, S.Slices(h).Xs2, S.Slices(h).Zs2,
                                                     xp1, zp1, xp2, zp2, XintTemp, YintTemp)

                If BoolIntersect = True Then
                    Xint = XintTemp
                    Yint = YintTemp
                    iSliceInt = h
                    GoTo DoneIntersectionCheck
                End If
            Next
            'No intersection with the sliding surface was found
            If BoolIntersect = False Then
                ' Without any crossing, the capacities and factor are 0, so Mresist_Support caps
                ' the force at or below 0.
                EffectiveDistanceFromSlidingSurface = 0
                RgeoALL = 0
                RgeoULT = 0
                GoTo DoneEffTieback
            End If

DoneIntersectionCheck:
            ' Full-capacity cases keep factor 1 and only needed the crossing point.
            If close2BseB = True Then

            Else
                ' A copy of the support is re-measured. Lfree becomes head to crossing and Lfix
                ' becomes crossing to fixed end, so only bond past the surface counts. Example:
                ' Lfree 5, Lfix 10 with a crossing 8 from the head gives 8 and 7.
                Dim SupporTempo As New Support
                Dim RgenTieId As Int32 = 10
                REDIM_Support_Results(MyN, SupporTempo, False, P3.Slabs, DS.ProjectInfo)
                CopySupport(SP, SupporTempo, False, True, True)
                SupporTempo.Lfree = System.Math.Sqrt(System.Math.Pow((SP.X - XintTemp), 2) + System.Math.Pow((SP.Z - YintTemp), 2))
                SupporTempo.Lfix = System.Math.Sqrt(System.Math.Pow((XintTemp - xp2), 2) + System.Math.Pow((YintTemp - zp2), 2))

                'GEOTECHNICAL CAPACITY OF THE TEMPORARY TIEBACK
                '------------------------------------
                Dim TieMsg As String
                ' Ultimate geotechnical capacity of the shortened tieback, using stage data from
                ' the support's own wall index.
                RgeoULT = Tieback_CAPG(MyN, SupporTempo, DS.Staging(SP.WallIndex).S(MyN), DS.Water(SP.WallIndex, MyN), DS.MyWall(SP.WallIndex), MyB, RgenTieId, MyU, MySoils, tempUserCode, DS, DS.UseSoilBonds, TB(SP.Index), UseCustomLineMode, UseSoilCodeB, TieMsg, DS.Staging(SP.WallIndex).Wres, P3)

                'APPLY STRENGTH REDUCTION AND SAFETY FACTORS
                '---------------------------------------------------------------
                Dim LF1 As Double = 1
                Dim LF2 As Double = 1
                Dim LF3 As Double = 1
                Dim FsTieGEOused As Double = TB(SP.Index).FSgeo
                Dim FsTieGeoBond As Double = 1
                Dim Fspile As Double = TB(SP.Index).FSgeo
                LF2 = tempUserCode.S(0).F_ANCH_T
                LF3 = tempUserCode.S(0).F_ANCH_P
                ' The load factor is F_ANCH_P for permanent supports and F_ANCH_T for temporary
                ' ones, taken from case 0 of tempUserCode.
                If SP.IsPermanent = True Then
                    LF1 = LF3
                Else
                    LF1 = LF2
                End If

                ' The user FS comes from staging entry 0 for stage MyN, not from the support's
                ' wall.
                If DS.Staging(0).S(MyN).Use_UserTiebackGEOFS = True Then FsTieGEOused = DS.Staging(0).S(MyN).FS_TiebackGEO
                ' With any soil code active, the bond factor F_Qskin applies. The tieback FS is
                ' forced to 1 when the code disallows a user value.
                If DS.Staging(0).S(MyN).SoilCode_Use = True Or DS.Staging(0).S(MyN).UseMultipleCodes = True Or UseSoilCodeB = True Then
                    FsTieGeoBond = tempUserCode.S(0).F_Qskin
                    If tempUserCode.S(0).AllowFSgeoUSER = False Then FsTieGEOused = 1
                End If

                ' The slope's own soil code case overrides both the load factor and the bond
                ' factor.
                If UseSoilCodeB = True Then
                    If SP.IsPermanent = True Then
                        LF1 = SoilCodes(DS.SlopeSR(0).SoilCode_Index).S(DS.SlopeSR(0).SoilCode_Case).F_ANCH_P
                    Else
                        LF1 = SoilCodes(DS.SlopeSR(0).SoilCode_Index).S(DS.SlopeSR(0).SoilCode_Case).F_ANCH_T
                    End If
                    FsTieGeoBond = SoilCodes(DS.SlopeSR(0).SoilCode_Index).S(DS.SlopeSR(0).SoilCode_Case).F_Qskin
                    If SoilCodes(DS.SlopeSR(0).SoilCode_Index).S(DS.SlopeSR(0).SoilCode_Case).AllowFSgeoUSER = False Then FsTieGEOused = 1
                End If

                ' Example: CAPG 300 and LF1 1.5 give 200. A cap of PultGEO 250 keeps 200. With FS
                ' 2 and bond 1 the allowable is 100, and the factor is 200/250 = 0.8.
                RgeoULT /= LF1
                RgeoULT = System.Math.Min(RgeoULT, SP.PultGEO(MyN))

                Fspile = FsTieGEOused * FsTieGeoBond
                RgeoALL = RgeoULT / Fspile
                Try
                    EffectiveDistanceFromSlidingSurface = RgeoULT / SP.PultGEO(MyN)
                Catch ex As Exception
                    EffectiveDistanceFromSlidingSurface = 0
                End Try
                EffectiveDistanceFromSlidingSurface = System.Math.Min(EffectiveDistanceFromSlidingSurface, 1)

            End If

DoneEffTieback:
            Return EffectiveDistanceFromSlidingSurface
        End Function

        ''' <summary>
        ''' Adds the vertical component of a wall-attached support's force to the slice under its
        ''' head, unless that slice is the crossed slice iSliceInt. Returns, and stores in iSlice,
        ''' the index before that slice, or -1 when none is used.
        ''' </summary>
        Public Function PverticalTiebackSupportAtPointOfApplication(ByRef MyN As Integer, ByRef MySP As Support, ByRef S As SlidingSurface, ByRef iSlice As Integer, ByRef DS As DesignSection, ByRef iSliceInt As Integer) As Double
            iSlice = -1
            If DS.UseRightWall = True Then
                ' With a right wall, a support whose two wall indexes are both set and differ gets
                ' nothing added.
                If MySP.WallIndexEnd >= 0 And MySP.WallIndex >= 0 And MySP.WallIndexEnd <> MySP.WallIndex Then GoTo DoneSliceSearch
            End If
            Dim i As Integer
            Dim temp1 As Integer = S.Slices.GetUpperBound(0)
            Dim YTOP As Double
            Dim ysBase As Double
            For i = 0 To temp1

                ' The first slice whose X range contains the head wins, so a head on a shared edge
                ' picks the left slice.
                If MySP.X >= S.Slices(i).Xs1 And MySP.X <= S.Slices(i).Xs2 Then
                    YTOP = Find_VALinBetweenX(MySP.X, S.Slices(i).Xs1, S.Slices(i).ZT1, S.Slices(i).Xs2, S.Slices(i).Zs2)
                    ysBase = Find_VALinBetweenX(MySP.X, S.Slices(i).Xs1, S.Slices(i).Zs1, S.Slices(i).Xs2, S.Slices(i).Zs2)

                    ' The crossed slice is skipped because the caller has already added FsupY
                    ' there from the capped force.
                    If MySP.WallIndex >= 0 Then
                        YTOP = DS.Staging(MySP.WallIndex).MyWall.Top
                        If iSliceInt <> i Then
                            ' Uses the full structural Fx per spacing, not the capacity-capped
                            ' force used at the crossed slice.
                            S.Slices(i).FsupY += MySP.Fx(MyN) * System.Math.Sin(MySP.Angle * Math.PI / 180) / MySP.S
                            iSlice = i - 1
                            GoTo DoneSliceSearch
                        End If
                    End If
                End If
                ' The scan stops at the first slice starting right of the head, so slices after it
                ' are never checked.
                If S.Slices(i).Xs1 > MySP.X Then GoTo DoneSliceSearch
            Next
DoneSliceSearch:

            Return iSlice
        End Function


    End Class
#End Region


End Module
End Namespace
