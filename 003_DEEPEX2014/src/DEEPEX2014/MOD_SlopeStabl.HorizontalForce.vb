' CustomSurface_HorizontalForce of SlidingSurface, which its callers (the active/passive thrust
' searches and the retaining-wall wedge analysis) use and no file held; written from the callers
' and from the slope routines it drives (SetSlices, the load/force placement routines and the
' Morgenstern-Price solver, as in AnalyzeSlopeStabilityCase).
Namespace DEEPEX2014
Partial Module MOD_SlopeStabl

    Partial Public Class SlidingSurface

        ''' <summary>Factor of safety at which the thrust is found (the strengths are already factored by the soil code).</summary>
        Public Const HorizontalForceTargetFS As Double = 1.0#

        ''' <summary>
        ''' Horizontal force that the wall must exert on the soil above CustomSurface for the sliding
        ''' mass to be in limit equilibrium (FS = HorizontalForceTargetFS): the active thrust when
        ''' ActiveB (the mass slides toward the wall), else the passive resistance (the wall pushes
        ''' the mass away). The wall stands at the left end of the surface when ForceIsOnLeftB, else
        ''' at its right end. The force acts at a third of the end-face height and is inclined by the
        ''' wall friction tanD (upward on an active wedge, downward on a passive one); FZfriction
        ''' receives its vertical part, FwaterX / ZwaterX the water force on the end face and its
        ''' elevation. Surcharges count only with IncludeSurchargesY (vertical) / IncludeSurchargesX
        ''' (horizontal), supports and nails only with IncludeNailsInRes, the seismic forces only
        ''' with OptUseEQK; with Is3D the side resistances over Width3D (reduced by Cred) are added
        ''' to the slice bases. Returns NaN when the surface cannot be analysed or no force is found.
        ''' The slices of the last analysis (at the force returned) stay on this instance.
        ''' </summary>
        Public Function CustomSurface_HorizontalForce(ByRef ForceIsOnLeftB As Boolean, ByRef ActiveB As Boolean, ByRef tanD As Double,
                                                      ByRef MyN As Integer, ByRef DS As DesignSection, ByRef tempUserCode As General_SoilCode,
                                                      ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef SS As SlopeSearch, ByRef SLP As SlopePoint,
                                                      ByRef R As Double, ByRef Windex As Integer, ByRef UserSoilCase1 As Integer,
                                                      ByRef Xground() As Double, ByRef Zground() As Double, ByRef UseCustomLineMode As Boolean,
                                                      ByRef CustomSurface As SurfaceLine, ByRef UseSlopeCodeB As Boolean, ByRef y3Dmin As Double, ByRef y3Dmax As Double,
                                                      ByRef OptUseEQK As Boolean, ByRef IncludeSurchargesY As Boolean, ByRef IncludeSurchargesX As Boolean,
                                                      ByRef FZfriction As Double, ByRef FwaterX As Double, ByRef ZwaterX As Double,
                                                      ByRef OptIncludeWaterOnSidesB As Boolean, ByRef OptAllowDRswitch As Boolean,
                                                      ByRef Is3D As Boolean, ByRef Width3D As Double, ByRef UseSVE3DLimit As Boolean, ByRef SVE3Dmax As Double,
                                                      ByRef Cred As Double, ByRef IncludeNailsInRes As Boolean, ByRef P3 As Project3D_Deep) As Double
            FZfriction = 0.0#
            FwaterX = 0.0#
            ZwaterX = 0.0#
            If CustomSurface Is Nothing OrElse CustomSurface.PT Is Nothing OrElse CustomSurface.PT.GetUpperBound(0) < 1 Then Return Double.NaN

            ' The active mass slides toward the wall, the passive one away from it; DR_Side <= 0
            ' slides toward +X.
            Dim DR As Integer
            If ActiveB = ForceIsOnLeftB Then DR = 1 Else DR = -1

            Dim Args As New HF_Case With {.ForceIsOnLeft = ForceIsOnLeftB, .Active = ActiveB, .TanD = tanD, .MyN = MyN, .DS = DS, .UserCode = tempUserCode,
                                          .MyB = MyB, .MySoils = MySoils, .SS = SS, .SLP = SLP, .R = R, .Windex = Windex, .UserSoilCase1 = UserSoilCase1,
                                          .Xground = Xground, .Zground = Zground, .UseCustomLineMode = UseCustomLineMode, .Surface = CustomSurface,
                                          .UseSlopeCodeB = UseSlopeCodeB, .y3Dmin = y3Dmin, .y3Dmax = y3Dmax, .UseEQK = OptUseEQK,
                                          .SurchargesY = IncludeSurchargesY, .SurchargesX = IncludeSurchargesX, .WaterOnSides = OptIncludeWaterOnSidesB,
                                          .AllowDRswitch = OptAllowDRswitch, .Is3D = Is3D, .Width3D = Width3D, .UseSVE3DLimit = UseSVE3DLimit,
                                          .SVE3Dmax = SVE3Dmax, .Cred = Cred, .IncludeNails = IncludeNailsInRes, .P3 = P3, .DR = DR}

            ' h(F) = 1/FS - 1/FStarget falls as an active force grows and rises as a passive one
            ' grows; the root is bracketed from F = 0 and closed by regula falsi (Illinois).
            Dim F0 As Double = 0.0#
            Dim h0 As Double = HF_Evaluate(Args, F0)
            If Slices Is Nothing OrElse Slices.GetUpperBound(0) < 0 Then Return Double.NaN

            Dim Wtotal As Double = 0.0#
            For i As Integer = 0 To Slices.GetUpperBound(0)
                Wtotal += Math.Abs(Slices(i).Wn)
            Next
            Dim Stp As Double = Math.Max(0.25 * Wtotal, 1.0#)
            ' The solver finds no factor for a mass far from equilibrium (a steep active wedge with
            ' no wall force): start from the first force, in steps of Stp, at which it finds one.
            For k As Integer = 1 To 8
                If Not Double.IsNaN(h0) Then Exit For
                F0 = k * Stp
                h0 = HF_Evaluate(Args, F0)
            Next
            If Double.IsNaN(h0) Then Return Double.NaN
            If h0 = 0.0# Then Return HF_Finish(Args, F0, FZfriction, FwaterX, ZwaterX)
            ' Direction that brings h toward zero.
            Dim Sgn As Double = If((h0 > 0) = ActiveB, 1.0#, -1.0#)

            Dim F1 As Double = F0, h1 As Double = h0
            Dim Found As Boolean = False
            For k As Integer = 0 To 40
                Dim Ft As Double = F0 + Sgn * Stp
                Dim ht As Double = HF_Evaluate(Args, Ft)
                If Double.IsNaN(ht) Then
                    ' Past the point where the solver still converges: shorten the step.
                    Stp *= 0.5
                    Continue For
                End If
                If Math.Sign(ht) <> Math.Sign(h0) Then
                    F1 = Ft : h1 = ht : Found = True
                    Exit For
                End If
                F0 = Ft : h0 = ht
                Stp *= 2.0#
            Next
            If Not Found Then Return Double.NaN

            Dim Tol As Double = 0.0001# * Math.Max(Math.Abs(F0), Math.Abs(F1)) + 0.000001#
            Dim Side As Integer = 0
            Dim Fm As Double = F1
            For k As Integer = 0 To 60
                Fm = (F0 * h1 - F1 * h0) / (h1 - h0)
                Dim hm As Double = HF_Evaluate(Args, Fm)
                If Double.IsNaN(hm) Then Fm = 0.5 * (F0 + F1) : hm = HF_Evaluate(Args, Fm)
                If Double.IsNaN(hm) Then Return Double.NaN
                If Math.Abs(hm) < 0.000001# OrElse Math.Abs(F1 - F0) < Tol Then Exit For
                If Math.Sign(hm) = Math.Sign(h1) Then
                    F1 = Fm : h1 = hm
                    If Side = 1 Then h0 *= 0.5
                    Side = 1
                Else
                    F0 = Fm : h0 = hm
                    If Side = -1 Then h1 *= 0.5
                    Side = -1
                End If
            Next
            Return HF_Finish(Args, Fm, FZfriction, FwaterX, ZwaterX)
        End Function

        ''' <summary>The fixed inputs of one CustomSurface_HorizontalForce call.</summary>
        Private Class HF_Case
            Public ForceIsOnLeft, Active, UseCustomLineMode, UseSlopeCodeB, UseEQK, SurchargesY, SurchargesX, WaterOnSides, AllowDRswitch, Is3D, UseSVE3DLimit, IncludeNails As Boolean
            Public TanD, R, y3Dmin, y3Dmax, Width3D, SVE3Dmax, Cred As Double
            Public MyN, Windex, UserSoilCase1, DR As Integer
            Public DS As DesignSection
            Public UserCode As General_SoilCode
            Public MyB As Boring
            Public MySoils As List(Of Soil)
            Public SS As SlopeSearch
            Public SLP As SlopePoint
            Public Xground(), Zground() As Double
            Public Surface As SurfaceLine
            Public P3 As Project3D_Deep
        End Class

        ''' <summary>Re-analyses the surface at the force found and fills the outputs.</summary>
        Private Function HF_Finish(ByRef A As HF_Case, ByVal F As Double, ByRef FZfriction As Double, ByRef FwaterX As Double, ByRef ZwaterX As Double) As Double
            If Double.IsNaN(HF_Evaluate(A, F)) Then Return Double.NaN
            FZfriction = F * A.TanD
            Dim k As Integer = HF_WallSlice(A)
            Dim Xw, Zb, Zt As Double
            HF_WallFace(A, k, Xw, Zb, Zt)
            If Zt > Zb Then FwaterX = MODwater.Water_between_two_points(A.DS, A.MyN, Xw, Zb, Zt, ZwaterX, A.P3)
            Return F
        End Function

        ''' <summary>Index of the slice at the wall end of the surface.</summary>
        Private Function HF_WallSlice(ByRef A As HF_Case) As Integer
            Dim Last As Integer = Slices.GetUpperBound(0)
            Dim FirstIsLeft As Boolean = Slices(0).Xs1 <= Slices(Last).Xs2
            If A.ForceIsOnLeft = FirstIsLeft Then Return 0
            Return Last
        End Function

        ''' <summary>X, base and top elevations of the end face of slice k at the wall.</summary>
        Private Sub HF_WallFace(ByRef A As HF_Case, ByVal k As Integer, ByRef Xw As Double, ByRef Zb As Double, ByRef Zt As Double)
            Dim S As SlopeSlice = Slices(k)
            Dim UseFirstEdge As Boolean = (S.Xs1 <= S.Xs2) = A.ForceIsOnLeft
            If UseFirstEdge Then
                Xw = S.Xs1 : Zb = S.Zs1 : Zt = S.ZT1
            Else
                Xw = S.Xs2 : Zb = S.Zs2 : Zt = S.ZT2
            End If
        End Sub

        ''' <summary>
        ''' Slices the surface, places the wall force F (into the soil, with its friction part) and
        ''' the other forces, and runs the Morgenstern-Price solver. Returns 1/FS - 1/FStarget, or
        ''' NaN when no factor of safety is found.
        ''' </summary>
        Private Function HF_Evaluate(ByRef A As HF_Case, ByVal F As Double) As Double
            Dim DR_Side As Integer = A.DR
            Dim Windex As Integer = A.Windex
            Dim PwL As New Dpoint, PwR As New Dpoint
            Dim AngA As Double = 0.0#, AngP As Double = 0.0#
            PrepareSlopeCase(A.MyN, DR_Side, A.SS, A.R, AngA, AngP, A.y3Dmin, A.y3Dmax)
            OptionIncludeWaterOnSides = A.WaterOnSides
            SetSlices(A.MyN, DR_Side, A.DS, A.MyB, A.MySoils, A.SS, A.SLP, A.R, Windex, A.UserCode, A.WaterOnSides,
                      A.Xground, A.Zground, A.UseCustomLineMode, PwL, PwR, AngA, AngP, A.Surface,
                      A.UseSlopeCodeB, A.Is3D, 1.0R, True, A.AllowDRswitch, A.P3, True)
            If Slices Is Nothing OrElse Slices.GetUpperBound(0) < 0 Then Return Double.NaN
            If HasNegativeHeight() Then Return Double.NaN

            If Not A.UseEQK Then
                For i As Integer = 0 To Slices.GetUpperBound(0)
                    Slices(i).Ax = 0.0# : Slices(i).Az = 0.0#
                    Slices(i).FEQ_X = 0.0# : Slices(i).FEQ_Y = 0.0#
                Next
            End If

            ' The wall force on the soil points away from the wall, at a third of the end-face
            ' height; its friction part acts up on an active wedge and down on a passive one.
            Dim k As Integer = HF_WallSlice(A)
            Dim Xw, Zb, Zt As Double
            HF_WallFace(A, k, Xw, Zb, Zt)
            Dim Zf As Double = Zb + Math.Max(Zt - Zb, 0.0#) / 3.0#
            Dim Fx As Double = If(A.ForceIsOnLeft, F, -F)
            Dim Fz As Double = If(A.Active, -F * A.TanD, F * A.TanD)
            Slices(k).Force_GenerateMomentsForcesXYToSlices(Fx, Fz, Xw, Zf, DR_Side, True, True)

            Dim OptionIncludeWaterForce As Boolean
            Dim tempSoilCode As New General_SoilCode(0)
            tempSoilCode.S(0) = ReturnSlopeCodeCase(A.MyN, A.UserCode, A.UserSoilCase1, A.DS, A.SS, OptionIncludeWaterForce)
            Dim MOB As Double = 1.0R
            Dim NailsHit As Boolean = False
            Dim NoScratch As MOD_ScratchWriter.ScratchWriter = Nothing

            If A.SurchargesY Then Qy_Slice(A.MyN, YlimMIN, YlimMax, Me, A.SS, A.DS, tempSoilCode, DR_Side, 0, False, 1.0R, OptionIncludeWaterForce, A.SLP, A.P3)
            PlaceWallFZcomponentsOnSlices(A.MyN, Me, A.DS, A.UserCode)
            MP_CalculateMXwater(Me)
            If A.SurchargesX Then MP_LoadsAddQX_MFX(A.MyN, DR_Side, A.DS.LineLoads, A.DS.Surcharges, Slices, A.DS, tempSoilCode, OptionIncludeWaterForce, 0, A.SLP, A.y3Dmin, A.y3Dmax, A.P3.Footings, A.P3)
            MP_PlaceActiveWallFxFyMXY(Me, A.DS, A.MyN, A.UserCode, A.MySoils, A.MyB, A.SS, A.SLP, A.UseSlopeCodeB, NoScratch, False, A.P3)
            If A.IncludeNails Then
                SetSupportElementResistances(A.DS.SupportElements, A.MyN, A.DS, DR_Side, Me, A.SS, A.SLP, A.MySoils, A.MyB, A.UserCode, False)
                MP_PlaceSupportFxFyMXY(Me, A.DS, A.MyN, A.UserCode, A.MySoils, A.MyB, A.SS, A.UseCustomLineMode, A.UseSlopeCodeB, A.P3)
                MP_PlaceSoilNailFxFyMXY(Me, A.DS, A.MyN, A.UserCode, A.MySoils, A.MyB, A.SS, MOB, NailsHit, A.P3)
                MP_PlaceSoilReinforcementsFxFyMXY(Me, A.DS, A.MyN, A.UserCode, A.MySoils, A.MyB, A.SS, A.P3, A.UseSlopeCodeB)
                MP_PlaceSoilNailFacingFxFyMXY(Me, A.DS, A.MyN, A.UserCode, A.MySoils, A.MyB, A.SS)
            End If
            ReduceSliceBaseParametersForCombinationFS_RES(Slices, A.DS, A.MyN, A.UserCode, OptionIncludeWaterForce, tempSoilCode)

            ' In 3D both sides of the block of width Width3D resist: as in SetSliceForceBalance3D,
            ' 2 * Tside3D / Width3D joins each slice's base cohesion force.
            If A.Is3D AndAlso A.Width3D > 0 Then
                SideResistancesCalculate(A.UseSVE3DLimit, A.SVE3Dmax, A.Cred, False)
                For i As Integer = 0 To Slices.GetUpperBound(0)
                    If Slices(i).L > 0 Then Slices(i).c += 2.0# * Slices(i).Tside3D / A.Width3D / Slices(i).L
                Next
            End If

            Slope_MorgensternPrice(A.MyN, A.DS, Me, A.SS, A.MyB, DR_Side, A.SLP, YlimMIN, YlimMax, A.DS.ProjectInfo.UnitSystem, A.MySoils, A.UserCode, False)
            If Not FSrotExists OrElse Double.IsNaN(FSrot) OrElse Double.IsInfinity(FSrot) OrElse FSrot <= 0 Then Return Double.NaN
            Return 1.0# / FSrot - 1.0# / HorizontalForceTargetFS
        End Function

    End Class

End Module
End Namespace
