' Transfers the forces of supports and soil nails onto the slices of a trial sliding surface for
' one construction stage, MyN. Each routine walks the active supports or nails of the design
' section and finds the slice the element crosses, or the slice at its wall end. It picks a force
' by the reinforcement calculation type, divides it by the element's spacing, and hands it to the
' slice's force methods. The nail routines also store per-nail results on the surface and keep
' running maxima on each nail. In the mobilized-shear path, MP_ResetMobShearResults clears the
' slice accumulators, MP_PlaceSoilNailFxFyMXY_MobilizedShear adds nail shear into FrNail, and
' MP_MobShearCalculate turns FrNail and Nnails into tBnails.
Option Strict Off
Option Explicit On
Imports netDxf.Header
Imports System
Imports System.Math
Imports System.Threading.Thread
Imports DEEPEX_LINK

Namespace DEEPEX2014
Partial Module MOD_SlopeStabl

    Partial Public Class SlidingSurface

        ''' <summary>
        ''' Applies each active support's force for stage MyN to the slices of S. The element type
        ''' decides several things: whether the force is scaled by an effective-length factor,
        ''' whether it lands on the slice at the wall or at the far wall, and whether its direction
        ''' is reversed. The slice arrays on S are changed in place through the slice force methods.
        ''' </summary>
        Public Sub MP_PlaceSupportFxFyMXY_MobilizedShear(ByRef S As SlidingSurface, ByRef DS As DesignSection, ByRef MyN As Integer, ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef MySoils As List(Of MODsoils.Soil), ByRef MyB As Boring, ByRef SL As SlopeSearch, ByRef UseCustomLineMode As Boolean, ByRef UseSlopeCodeB As Boolean, ByRef P3 As Project3D_Deep)

            Dim i, j, k As Integer
            Dim m, n As Integer
            Dim SupportFORCE As Double
            Dim EFFlength As Double
            Dim EFFlengthFACTOR As Double = 1
            Dim Xfix, Zfix, Xfree, Zfree As Double
            Dim Xint, Zint As Double
            Dim Iint As Integer
            Dim SupportATT As Double
            Dim IreverseRotation As Integer
            Dim ANGz As Double
            Dim ANGzRev As Double
            Dim iiA As Integer
            Dim temp_Fa As Double
            Dim iiB As Integer
            Dim FORCE_VERT As Double

            ' With no supports there is nothing to place, and the loop bounds below are never
            ' reached.
            If DS.Supports.Count = 0 Then Exit Sub

            Dim iA, iB, iC, iD, iE, iBreaak As Integer

            ' In this mode supports add no force at all to the sliding mass.
            If SL.SUP_Type = CONSTANTS_E.Reinforcement_Calc_Type.IGNORE_SUPPORTS Then Exit Sub

            Try
                For i = 0 To DS.Supports.Count - 1
                    ' Supports that are not installed at stage MyN contribute nothing.
                    If DS.Supports(i).IsActive(MyN) = False Then Continue For

                    iD = -1
                    iC = -1
                    iE = -1

                    ' Every support type needs the slice at its wall connection. If the surface
                    ' does not pass that wall point, no slice is found and the support is skipped.
                    iC = ReturnSliceAtWallIndex(S.Slices, DS.Supports(i).WallIndex, True, DS, DS.Supports(i).X, DS.Supports(i).Z)
                    If iC < 0 Then Continue For

                    Select Case DS.Supports(i).Type
                        Case 0

                            ' When a right wall is used and the support runs to it, iD becomes the
                            ' slice at the far wall. iD selects which branch places the force
                            ' below.
                            If DS.UseRightWall = True And DS.Supports(i).WallIndexEnd >= 0 Then iD = ReturnSliceAtWallIndex(S.Slices, DS.Supports(i).WallIndexEnd, False, DS, DS.Supports(i).X, DS.Supports(i).Z)

                            ' The support angle is stored in degrees. ANGzRev points the opposite
                            ' way, for forces that act back toward the head.
                            ANGz = DS.Supports(i).Angle * (PI / 180)
                            ANGzRev = ANGz + PI
                            ' The force follows the calculation type. Any other type leaves
                            ' SupportFORCE with its value from the previous support, or zero for
                            ' the first.
                            Select Case SL.SUP_Type
                                Case CONSTANTS_E.Reinforcement_Calc_Type.STRENGTH_NORMAL
                                    SupportFORCE = DS.Supports(i).Fx(MyN)
                                Case CONSTANTS_E.Reinforcement_Calc_Type.ALLOWABLE
                                    SupportFORCE = DS.Supports(i).Pall(MyN)
                                Case CONSTANTS_E.Reinforcement_Calc_Type.ULTIMATE_LRFD
                                    SupportFORCE = DS.Supports(i).Pult(MyN)
                            End Select
                            ' Converts to force per unit width and flips the sign. For example,
                            ' Pall = 100 with spacing 2 gives -50.
                            SupportFORCE = -(SupportFORCE / DS.Supports(i).S)
                            'remember only place full force in slice at support (first directly behind support)
                            If iD < 0 Then

                                ' EFF_Tieback returns the fraction of capacity the tieback can
                                ' mobilize beyond the surface. It also sets the free-end point,
                                ' the intersected slice index iE and iBreaak.
                                temp_Fa = EFF_Tieback(MyN, DS.Supports(i), S, MyB, P3.Tiebacks, Xfix, Zfix, DR_Side, DS.ProjectInfo.UnitSystem, MySoils, tempUserCode, DS, Xfree, Zfree, iE, iBreaak, UseCustomLineMode, UseSlopeCodeB, P3)
                                EFFlengthFACTOR = temp_Fa
                                ' Force is placed only when the surface cuts the tieback and the
                                ' factor is at most 1 after rounding to three decimals. A factor
                                ' of 1.0004 rounds to 1 and passes, while 1.0006 becomes 1.001 and
                                ' is skipped.
                                If iE >= 0 And Round(EFFlengthFACTOR, 3) <= 1 Then
                                    Select Case SL.SUP_Type
                                        Case CONSTANTS_E.Reinforcement_Calc_Type.STRENGTH_NORMAL
                                            FORCE_VERT = DS.Supports(i).Fx(MyN)
                                        Case CONSTANTS_E.Reinforcement_Calc_Type.ALLOWABLE
                                            FORCE_VERT = DS.Supports(i).Pall(MyN)
                                        Case CONSTANTS_E.Reinforcement_Calc_Type.ULTIMATE_LRFD
                                            FORCE_VERT = DS.Supports(i).Pult(MyN)
                                    End Select
                                    FORCE_VERT = -(FORCE_VERT * EFFlengthFACTOR / DS.Supports(i).S)
                                    ' Rotating the angle by PI reverses the direction in which the
                                    ' scaled force acts on slice iC.
                                    ANGz += PI
                                    S.Slices(iC).Force_GenerateNormalNailForcesToSlices(FORCE_VERT, ANGz, DR_Side)

                                End If
                            Else
                                'fully mobilized
                                Xfree = DS.Supports(i).X - (Cos(ANGz) * DS.Supports(i).Lfree)
                                Zfree = DS.Supports(i).Z - (Sin(ANGz) * DS.Supports(i).Lfree)
                                ' When the support reaches the far wall, the full force acts on
                                ' that end slice. It acts at the end of the free length, measured
                                ' back from the head along the support, with reversed direction
                                ' and moments about that point.
                                S.Slices(iD).Force_GenerateMomentsForcesToSlices(SupportFORCE, Xfree, Zfree, ANGzRev, DR_Side, True)
                            End If

                        ' For these types the force goes on the wall slice only when the support
                        ' does not reach a far wall. Otherwise nothing is placed.
                        Case 1, 3
                            ANGz = DS.Supports(i).Angle * (PI / 180)
                            ANGzRev = ANGz + PI
                            Select Case SL.SUP_Type
                                Case CONSTANTS_E.Reinforcement_Calc_Type.STRENGTH_NORMAL
                                    SupportFORCE = DS.Supports(i).Fx(MyN)
                                Case CONSTANTS_E.Reinforcement_Calc_Type.ALLOWABLE
                                    SupportFORCE = DS.Supports(i).Pall(MyN)
                                Case CONSTANTS_E.Reinforcement_Calc_Type.ULTIMATE_LRFD
                                    SupportFORCE = DS.Supports(i).Pult(MyN)
                            End Select
                            SupportFORCE = -(SupportFORCE / DS.Supports(i).S)
                            iD = -1
                            If DS.UseRightWall = True And DS.Supports(i).WallIndexEnd >= 0 Then iD = ReturnSliceAtWallIndex(S.Slices, DS.Supports(i).WallIndexEnd, False, DS, DS.Supports(i).X, DS.Supports(i).Z)
                            If iD < 0 Then
                                S.Slices(iC).Force_GenerateNormalNailForcesToSlices(SupportFORCE, ANGz, DR_Side)
                            End If
                        ' For this type the force goes on the wall slice only when the free-length
                        ' end lies in no slice.
                        Case 2
                            ANGz = DS.Supports(i).Angle * (PI / 180)
                            ANGzRev = ANGz + PI
                            Select Case SL.SUP_Type
                                Case CONSTANTS_E.Reinforcement_Calc_Type.STRENGTH_NORMAL
                                    SupportFORCE = DS.Supports(i).Fx(MyN)
                                Case CONSTANTS_E.Reinforcement_Calc_Type.ALLOWABLE
                                    SupportFORCE = DS.Supports(i).Pall(MyN)
                                Case CONSTANTS_E.Reinforcement_Calc_Type.ULTIMATE_LRFD
                                    SupportFORCE = DS.Supports(i).Pult(MyN)
                            End Select
                            SupportFORCE = -(SupportFORCE / DS.Supports(i).S)

                            ' The free point steps back from the head along the support. With X =
                            ' 10, angle 15° and Lfree = 5, Xfree = 10 - 4.83 = 5.17 and Zfree = Z
                            ' - 1.29.
                            Xfree = DS.Supports(i).X - (Cos(ANGz) * DS.Supports(i).Lfree)
                            Zfree = DS.Supports(i).Z - (Sin(ANGz) * DS.Supports(i).Lfree)
                            ' The free point is searched in this instance's Slices, not in
                            ' S.Slices. A negative index means the point lies outside them.
                            iE = ReturnSliceIndexAtPoint(Slices, Xfree, Zfree)
                            If iE < 0 Then S.Slices(iC).Force_GenerateNormalNailForcesToSlices(SupportFORCE, ANGz, DR_Side)
                        ' These types always use Fx, whatever the calculation type. The force is
                        ' divided by spacing but not negated.
                        Case 4, 5
                            ANGz = DS.Supports(i).Angle * (PI / 180)
                            SupportFORCE = DS.Supports(i).Fx(MyN) / DS.Supports(i).S
                            S.Slices(iC).Force_GenerateNormalNailForcesToSlices(SupportFORCE, ANGz, DR_Side)

                        ' MSE reinforcement. CAP_MSE_Reinforcement_Tension returns the pullout
                        ' capacity past the surface and sets iE, the intersected index.
                        Case 8, 9, 10
                            ANGz = DS.Supports(i).Angle * (PI / 180)
                            ANGzRev = ANGz + PI
                            Select Case SL.SUP_Type
                                Case CONSTANTS_E.Reinforcement_Calc_Type.STRENGTH_NORMAL
                                    SupportFORCE = DS.Supports(i).Fx(MyN)
                                Case CONSTANTS_E.Reinforcement_Calc_Type.ALLOWABLE
                                    SupportFORCE = DS.Supports(i).Pall(MyN)
                                Case CONSTANTS_E.Reinforcement_Calc_Type.ULTIMATE_LRFD
                                    SupportFORCE = DS.Supports(i).Pult(MyN)
                            End Select
                            SupportFORCE = -(SupportFORCE / DS.Supports(i).S)
                            temp_Fa = CAP_MSE_Reinforcement_Tension(MyN, DS.Supports(i), S, MyB, Xfix, Zfix, DR_Side, MySoils, tempUserCode, DS, Xfree, Zfree, iE, iBreaak, 0)
                            EFFlength = temp_Fa
                            ' Connection strengths at the facing. A value of zero or less means no
                            ' facing cap is applied below.
                            Dim tFacing As Double = DS.Supports(i).ReturnMSEfaceConnectionStrength(MyN)
                            Dim tFacingULT As Double = DS.Supports(i).ReturnMSEfaceConnectionStrengthULT(MyN)
                            ' Force is placed only when the surface cuts the reinforcement and
                            ' some capacity remains beyond it.
                            If iE >= 0 And EFFlength > 0 Then
                                Select Case SL.SUP_Type
                                    Case CONSTANTS_E.Reinforcement_Calc_Type.STRENGTH_NORMAL
                                        FORCE_VERT = DS.Supports(i).Fx(MyN)
                                        EFFlengthFACTOR = EFFlength / DS.Supports(i).SoilReinfResults(MyN).sFu(0)
                                        If tFacing > 0 Then
                                            ' The facing cap is the connection strength plus the
                                            ' loss of sFu between index 0 and iE. With tFacing =
                                            ' 10, sFu(0) = 50 and sFu(iE) = 30, the cap is 30, so
                                            ' Fx = 40 becomes 30.
                                            Dim tFAULT As Double = tFacing + (DS.Supports(i).SoilReinfResults(MyN).sFu(0) - DS.Supports(i).SoilReinfResults(MyN).sFu(iE))
                                            FORCE_VERT = Math.Min(tFAULT, FORCE_VERT)
                                        End If
                                    Case CONSTANTS_E.Reinforcement_Calc_Type.ALLOWABLE
                                        FORCE_VERT = DS.Supports(i).PallSTR(MyN)
                                        ' The allowable force is the smaller of the structural
                                        ' allowable and the pullout capacity divided by the
                                        ' geotechnical factor. For example, min(25, 60 / 1.5) =
                                        ' 25.
                                        FORCE_VERT = Math.Min(FORCE_VERT, EFFlength / DS.Supports(i).FS_GEO(MyN))
                                        If tFacing > 0 Then
                                            Dim tFAULT As Double = tFacing + (DS.Supports(i).SoilReinfResults(MyN).sFu(0) - DS.Supports(i).SoilReinfResults(MyN).sFu(iE))
                                            FORCE_VERT = Math.Min(tFAULT, FORCE_VERT)
                                        End If
                                    Case CONSTANTS_E.Reinforcement_Calc_Type.ULTIMATE_LRFD
                                        FORCE_VERT = DS.Supports(i).PultSTR(MyN)
                                        ' The ultimate force is capped directly by the unfactored
                                        ' pullout capacity.
                                        FORCE_VERT = Math.Min(FORCE_VERT, EFFlength)
                                        If tFacingULT > 0 Then
                                            Dim tFAULT As Double = tFacingULT + (DS.Supports(i).SoilReinfResults(MyN).sFu(0) - DS.Supports(i).SoilReinfResults(MyN).sFu(iE))
                                            FORCE_VERT = Math.Min(tFAULT, FORCE_VERT)
                                        End If
                                End Select

                                ' Per unit width with the sign flipped. For example, 30 over
                                ' spacing 1.5 gives -20.
                                FORCE_VERT = -FORCE_VERT / DS.Supports(i).S

                                ANGz += PI
                                S.Slices(iC).Force_GenerateNormalNailForcesToSlices(FORCE_VERT, ANGz, DR_Side)
                            End If

                    End Select

                Next

            Catch ex As Exception
                Throw
            End Try

        End Sub

        ''' <summary>
        ''' Adds soil-nail tension, and optionally nail shear, to the slices of S. Each force acts
        ''' at the point where the nail crosses the surface and is scaled by MOB_FACTOR.
        ''' NailsAreInteresectedB reports whether any nail contributed. The routine relies on NailT
        ''' and NailTC already holding an entry for each nail.
        ''' </summary>
        Public Sub SoilNail_AddForcesToSlidingMass(ByRef S As SlidingSurface, ByRef DS As DesignSection, ByRef MyN As Integer, ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef MySoils As List(Of MODsoils.Soil), ByRef MyB As Boring, ByRef SL As SlopeSearch, ByRef MOB_FACTOR As Double, ByRef NailsAreInteresectedB As Boolean, ByRef IsActiveB As Boolean, ByRef P3 As Project3D_Deep)

            Dim i, j, k, iC, iD, iE, iBreaak As Integer
            Dim m, n As Integer
            Dim EFFforce As Double
            Dim EFFlengthFACTOR As Double = 1
            Dim Xfix, Zfix As Double
            Dim Xint, Zint, Iint As Double
            Dim IreverseRotation As Integer
            Dim FORCE_VERT As Double
            Dim ANGa, ANGb, ANGc, ANGd As Double

            ' The flag is cleared first so it is true only when this call places a nail force.
            NailsAreInteresectedB = False
            If DS.SoilNails.Count - 1 < 0 Then Exit Sub

            ' Flips the direction of the nail forces when the active side is being analysed.
            Dim SideActive As Integer = 1
            If IsActiveB = True Then SideActive = -1
            Try
                For i = 0 To DS.SoilNails.Count - 1

                    If DS.SoilNails(i).IsActive(MyN) = False Then Continue For
                    iE = -1

                    ' Returns the tension capacity mobilized past the surface. It also outputs the
                    ' intersection point Xint, Zint, the slice index iC and the nail-segment index
                    ' iE.
                    EFFforce = DS.SoilNails(i).CAP_SoilNail_Tension(MyN, DS.SoilNails(i), S, MyB, P3.Tiebacks, Xfix, Zfix, DR_Side, DS.MyInfo.UnitSystem, MySoils, tempUserCode, DS, Xint, Zint, iC, iBreaak, iE)
                    ' A zero or negative result means the nail does not help on this surface, and
                    ' it is skipped.
                    EFFforce *= MOB_FACTOR
                    If EFFforce > 0 Then

                        NailsAreInteresectedB = True
                        ' The spacing division happens here, so the shear call below receives a
                        ' signed force per unit width, not the raw tension.
                        EFFforce = (SideActive * EFFforce) / DS.SoilNails(i).S

                        ANGa = (DS.SoilNails(i).Angle * (PI / 180))
                        ' Applies the tension along the nail axis at the intersection point,
                        ' including its moment.
                        S.Slices(iC).Force_GenerateMomentsForcesToSlices(EFFforce, Xint, Zint, ANGa, DR_Side, False)

                        'now do shear...
                        If iE >= 0 And DS.SoilNails(i).IncludeShear = True Then

                            'note: iC = slice index, iI = nail index 
                            FORCE_VERT = DS.SoilNails(i).CAP_SoilNail_GEO_Shear(MyN, DS.SoilNails(i), EFFforce, P3.Tiebacks, DR_Side, MySoils, tempUserCode, DS.MyInfo, Xint, Zint, iE, 0, True, True, NailTC, i)

                            ' The shear result is scaled again by MOB_FACTOR. NailT(i) stores it,
                            ' and T keeps the largest shear seen at segment iE for this stage.
                            FORCE_VERT *= MOB_FACTOR
                            NailT(i) = FORCE_VERT
                            DS.SoilNails(i).T(iE, MyN) = Max(FORCE_VERT, DS.SoilNails(i).T(iE, MyN))

                            If FORCE_VERT > 0 Then
                                FORCE_VERT = FORCE_VERT / DS.SoilNails(i).S

                                'apply shear force vertical (may not be precise)
                                ANGd = ANGa + DR_Side * (PI / 2)
                                ' The shear acts at right angles to the nail. With a nail at 15°
                                ' and DR_Side = 1 it acts at 105°, and with DR_Side = -1 at -75°.
                                S.Slices(iC).Force_GenerateMomentsForcesToSlices(FORCE_VERT, Xint, Zint, ANGd, DR_Side, False)

                            End If

                        End If 'IncludeShear

                    End If

                Next

            Catch ex As Exception
                Throw
            End Try

        End Sub

        ''' <summary>
        ''' Like SoilNail_AddForcesToSlidingMass, but without a side sign. It also records each
        ''' nail's result on S and keeps per-stage maxima and their locations on the nail.
        ''' S.NailForces, S.NailXint, S.NailZint, S.NailIint and NailT must already be sized for
        ''' every nail.
        ''' </summary>
        Public Sub MP_PlaceSoilNailFxFyMXY(ByRef S As SlidingSurface, ByRef DS As DesignSection, ByRef MyN As Integer, ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef MySoils As List(Of MODsoils.Soil), ByRef MyB As Boring, ByRef SL As SlopeSearch, ByRef MOB_FACTOR As Double, ByRef NailsAreInteresectedB As Boolean, ByRef P3 As Project3D_Deep)

            Dim i, j, k, iC, iD, iE, iBreaak, N_Nails As Integer
            Dim m, n As Integer
            Dim EFFlength As Double
            Dim EFFlengthFACTOR As Double = 1
            Dim Xfix, Zfix As Double
            Dim Xint, Zint, Iint As Double

            NailsAreInteresectedB = False

            If DS.SoilNails.Count = 0 Then
                Exit Sub
            End If

            ' No nail forces are placed in this analysis mode.
            If SL.SUP_Type = eTypeOfBearingSupport.LimitEquilibriumWinkler Then Exit Sub


            Try
                For i = 0 To DS.SoilNails.Count - 1
                    ' The per-stage maximum arrays are created before the activity check, so every
                    ' nail has them, with indices 0 through GetNumberOfStages.
                    If DS.SoilNails(i).XintShearMAX Is Nothing Then
                        ReDim DS.SoilNails(i).XintShearMAX(DS.GetNumberOfStages)
                        ReDim DS.SoilNails(i).ZintShearMAX(DS.GetNumberOfStages)
                        ReDim DS.SoilNails(i).IintShearMAX(DS.GetNumberOfStages)
                    End If
                    ' Inactive nails keep the values already stored in S.NailForces and the
                    ' related arrays from earlier calls.
                    If DS.SoilNails(i).IsActive(MyN) = False Then Continue For

                    iE = -1
                    Dim tempFa = DS.SoilNails(i).CAP_SoilNail_Tension(MyN, DS.SoilNails(i), S, MyB, P3.Tiebacks, Xfix, Zfix, DR_Side, DS.MyInfo.UnitSystem, MySoils, tempUserCode, DS, Xint, Zint, iC, iBreaak, iE)
                    EFFlength = tempFa
                    EFFlength *= MOB_FACTOR
                    ' The surface stores the mobilized force and intersection for each nail, even
                    ' when the force is zero.
                    S.NailForces(i) = EFFlength
                    S.NailXint(i) = Xint
                    S.NailZint(i) = Zint
                    S.NailIint(i) = iE

                    ' FxMAX keeps the largest mobilized force over all surfaces tried for this
                    ' stage.
                    DS.SoilNails(i).FxMAX(MyN) = Max(EFFlength, DS.SoilNails(i).FxMAX(MyN))
                    If EFFlength > 0 Then

                        NailsAreInteresectedB = True
                        ' The location is updated when this surface sets or equals the maximum, so
                        ' a tie moves it to the latest surface.
                        If DS.SoilNails(i).FxMAX(MyN) = EFFlength Then
                            DS.SoilNails(i).XintShearMAX(MyN) = Xint
                            DS.SoilNails(i).ZintShearMAX(MyN) = Zint
                            DS.SoilNails(i).IintShearMAX(MyN) = iE
                        End If
                        DS.SoilNails(i).DRside(MyN) = DR_Side
                        EFFlength = EFFlength / DS.SoilNails(i).S

                        Dim ANGa As Double = (DS.SoilNails(i).Angle * (PI / 180))

                        ' The force is applied per unit width along the nail axis at the
                        ' intersection point.
                        S.Slices(iC).Force_GenerateMomentsForcesToSlices(EFFlength, Xint, Zint, ANGa, DR_Side, False)

                        'now do shear...
                        If iE >= 0 And DS.SoilNails(i).IncludeShear = True Then
                            'note: iC = slice index, iI = nail index 
                            Dim EFFlengthFORCE = DS.SoilNails(i).CAP_SoilNail_GEO_Shear(MyN, DS.SoilNails(i), EFFlength, P3.Tiebacks, DR_Side, MySoils, tempUserCode, DS.MyInfo, Xint, Zint, iE, 0, True, True, NailTC, i)

                            EFFlengthFORCE *= MOB_FACTOR
                            NailT(i) = EFFlengthFORCE
                            DS.SoilNails(i).T(iE, MyN) = Max(EFFlengthFORCE, DS.SoilNails(i).T(iE, MyN))


                            If EFFlengthFORCE > 0 Then
                                EFFlengthFORCE = EFFlengthFORCE / DS.SoilNails(i).S
                                'apply shear force vertical (may not be precise)
                                Dim ANGb = ANGa + DR_Side * (PI / 2)
                                ' The shear is applied at right angles to the nail, on the same
                                ' slice and at the same point as the tension.
                                S.Slices(iC).Force_GenerateMomentsForcesToSlices(EFFlengthFORCE, Xint, Zint, ANGb, DR_Side, False)
                            End If
                        End If ' IncludeShear
                    End If

                Next
            Catch ex As Exception
                Throw
            End Try

        End Sub


        ''' <summary>
        ''' The mobilized-shear form of MP_PlaceSoilNailFxFyMXY. Tension goes in as a normal nail
        ''' force without a point of application. Nail shear is not applied as a force but is added
        ''' to the slice's FrNail, for MP_MobShearCalculate to turn into mobilized resistance.
        ''' </summary>
        Public Sub MP_PlaceSoilNailFxFyMXY_MobilizedShear(ByRef S As SlidingSurface, ByRef DS As DesignSection, ByRef MyN As Integer, ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef MySoils As List(Of MODsoils.Soil), ByRef MyB As Boring, ByRef SL As SlopeSearch, ByRef MOB_FACTOR As Double, ByRef NailsAreInteresectedB As Boolean, ByRef P3 As Project3D_Deep)

            Dim i, j, k, iC, iD, iE, iBreaak, N_Nails As Integer
            Dim m, n As Integer
            Dim EFFlength As Double
            Dim EFFlengthFACTOR As Double = 1
            Dim Xfix, Zfix As Double
            Dim Xint, Zint, Iint As Double

            NailsAreInteresectedB = False
            If DS.SoilNails.Count = 0 Then Exit Sub
            If SL.SUP_Type = eTypeOfBearingSupport.LimitEquilibriumWinkler Then Exit Sub

            Try
                ' On the first call, sizes the per-nail result arrays of S to the nail count.
                ' ReDim Preserve on an unallocated array simply creates it.
                If S.NailForces Is Nothing Then
                    ReDim Preserve S.NailForces(DS.SoilNails.Count - 1)
                    ReDim Preserve S.NailXint(DS.SoilNails.Count - 1)
                    ReDim Preserve S.NailZint(DS.SoilNails.Count - 1)
                    ReDim Preserve S.NailIint(DS.SoilNails.Count - 1)
                End If
                ' NailTC gets 5 rows per nail, and both arrays are created only once. The other
                ' soil-nail routines write NailT(i) without allocating it.
                If NailT Is Nothing Then
                    ReDim Preserve NailT(DS.SoilNails.Count - 1)
                    ReDim Preserve NailTC(4, DS.SoilNails.Count - 1)
                End If
                For i = 0 To DS.SoilNails.Count - 1
                    If DS.SoilNails(i).XintShearMAX Is Nothing Then
                        ReDim DS.SoilNails(i).XintShearMAX(DS.GetNumberOfStages)
                        ReDim DS.SoilNails(i).ZintShearMAX(DS.GetNumberOfStages)
                        ReDim DS.SoilNails(i).IintShearMAX(DS.GetNumberOfStages)

                    End If
                    If DS.SoilNails(i).IsActive(MyN) = False Then Continue For

                    iE = -1
                    Dim tempFa = DS.SoilNails(i).CAP_SoilNail_Tension(MyN, DS.SoilNails(i), S, MyB, P3.Tiebacks, Xfix, Zfix, DR_Side, DS.MyInfo.UnitSystem, MySoils, tempUserCode, DS, Xint, Zint, iC, iBreaak, iE)
                    EFFlength = tempFa
                    EFFlength *= MOB_FACTOR
                    S.NailForces(i) = EFFlength
                    S.NailXint(i) = Xint
                    S.NailZint(i) = Zint
                    S.NailIint(i) = iE

                    DS.SoilNails(i).FxMAX(MyN) = Max(EFFlength, DS.SoilNails(i).FxMAX(MyN))
                    If EFFlength > 0 Then

                        NailsAreInteresectedB = True
                        If DS.SoilNails(i).FxMAX(MyN) = EFFlength Then
                            DS.SoilNails(i).XintShearMAX(MyN) = Xint
                            DS.SoilNails(i).ZintShearMAX(MyN) = Zint
                            DS.SoilNails(i).IintShearMAX(MyN) = iE
                        End If
                        DS.SoilNails(i).DRside(MyN) = DR_Side
                        EFFlength = EFFlength / DS.SoilNails(i).S

                        Dim ANGa As Double = (DS.SoilNails(i).Angle * (PI / 180))

                        ' Only the tension enters the slice's normal force here. No moment about
                        ' the intersection is generated, unlike the non-mobilized routine.
                        S.Slices(iC).Force_GenerateNormalNailForcesToSlices(EFFlength, ANGa, DR_Side)

                        'now do shear...
                        If iE >= 0 And DS.SoilNails(i).IncludeShear = True Then
                            'note: iC = slice index, iI = nail index 
                            Dim EFFlengthFORCE = DS.SoilNails(i).CAP_SoilNail_GEO_Shear(MyN, DS.SoilNails(i), EFFlength, P3.Tiebacks, DR_Side, MySoils, tempUserCode, DS.MyInfo, Xint, Zint, iE, 0, True, True, NailTC, i)

                            EFFlengthFORCE *= MOB_FACTOR
                            NailT(i) = EFFlengthFORCE
                            DS.SoilNails(i).T(iE, MyN) = Max(EFFlengthFORCE, DS.SoilNails(i).T(iE, MyN))

                            If EFFlengthFORCE > 0 Then
                                EFFlengthFORCE = EFFlengthFORCE / DS.SoilNails(i).S
                                'apply shear force vertical (may not be precise)
                                Dim ANGb = ANGa + DR_Side * (PI / 2)
                                ' Accumulates the shear into FrNail instead of applying it as a
                                ' force. Because this is a running sum, MP_ResetMobShearResults
                                ' must run before each new pass.
                                S.Slices(iC).FrNail += EFFlengthFORCE
                            End If
                        End If 'IncludeShear
                    End If

                Next
            Catch ex As Exception
                Throw
            End Try

        End Sub

        ''' <summary>
        ''' Zeroes the three nail accumulators on every slice of S. Without this, FrNail from an
        ''' earlier pass would carry into the next MP_MobShearCalculate.
        ''' </summary>
        Public Sub MP_ResetMobShearResults(ByRef S As SlidingSurface)

            Dim i As Integer

            For i = 0 To S.Slices.GetUpperBound(0)
                S.Slices(i).Nnails = 0
                S.Slices(i).FrNail = 0
                S.Slices(i).tBnails = 0
            Next

        End Sub

        ''' <summary>
        ''' Combines each slice's accumulated nail shear with its nail normal force into the
        ''' mobilized resistance tBnails.
        ''' </summary>
        Public Sub MP_MobShearCalculate(ByRef S As SlidingSurface)

            Dim i As Integer

            Try

                For i = 0 To S.Slices.GetUpperBound(0)
                    ' Nail resistance is direct shear plus the nail normal force times the tangent
                    ' of the slice friction angle, which Tan expects in radians. With FrNail = 5,
                    ' Nnails = 20 and FR = 0.5236, tBnails = 5 + 11.55 = 16.55.
                    S.Slices(i).tBnails = S.Slices(i).FrNail + S.Slices(i).Nnails * Tan(S.Slices(i).FR)
                    If S.Slices(i).tBnails < 0 Then
                        ' A negative result is set to zero only on slices that cross the wall.
                        ' Elsewhere, negative values are kept. An exception ends the loop
                        ' silently, leaving later slices with their previous tBnails.
                        If S.Slices(i).WallIntersected = True Then
                            S.Slices(i).tBnails = 0
                        End If
                    End If
                Next

            Catch ex As Exception

            End Try

        End Sub

    End Class

End Module
End Namespace
