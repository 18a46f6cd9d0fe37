' Works out how far active helical piles resist a trial sliding surface, sums the seismic loads on
' its slices and checks slice geometry. SetSupportElementShearProfiles first builds one shear
' profile per active helical pile, sampling shear capacity along the pile with a push-over
' analysis at each sample. TshearSupportElementPile later uses IntersectsLine to find where a pile
' crosses a slice base and reads that profile at the distance of the crossing from the pile top.
' The remaining functions sum per-slice seismic forces and moments, and report zero-width slices
' or slices whose base lies above their top.
Imports DEEPEX2014.Mod_Math
Imports DEEPEX2014.MOD_SoilCodes
Imports DEEPEX2014.MODsoils
Imports Clipper2Lib
Imports OpenTK

Namespace DEEPEX2014
Partial Module MOD_SlopeStabl
    Partial Public Class SlidingSurface


        ''' <summary>
        ''' Returns the pile's shear resistance (Fx) at the sliding surface and sets iSlice to the
        ''' crossed slice, or -1. Fx comes from SVPROF at the crossing depth; if the pile misses the
        ''' surface, Fx is never assigned and 0 is returned.
        ''' </summary>
        Public Function TshearSupportElementPile(ByRef SP As MOD_SupportElement.SupportElement, ByRef MyN As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef DR_Side As Integer, ByRef S As SlidingSurface, ByRef SL As SlopeSearch, ByRef SLP As SlopePoint, ByRef MySoils As List(Of MODsoils.Soil), ByRef MyB As MOD_BoringClass.Boring,
                ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef iSlice As Integer, ByRef SVPROF As SupportElementShearProfile)


            'find Fx for depth along sliding surface

            iSlice = -1

            Dim depthAlong As Double
            Dim X As Double
            Dim Z As Double

            Dim Fx As Double


            Dim XE1 As Double = SP.x1
            Dim ZE1 As Double = SP.z1
            Dim XE2 As Double = SP.x2
            Dim ZE2 As Double = SP.z2


            Dim myS As SlidingSurface = S

            'find intersection of support element with sliding surface

            If myS.IntersectsLine(X, Z, XE1, ZE1, XE2, ZE2, iSlice) Then

                ' Depth is the straight distance from the element's first point (x1, z1) to the
                ' crossing, so it is measured along the pile axis, matching the depths stored by
                ' SetSupportElementShearProfile.
                depthAlong = Math.Sqrt((SP.x1 - X) ^ 2 + (SP.z1 - Z) ^ 2)

                'find vlaue at depth in shear profile
                If Find_VALatX(SVPROF.depth, SVPROF.Fx, depthAlong, Fx, 0) Then Return Fx

                ' Reached when Find_VALatX returns False; the element length supplies the
                ' zero-shear end point for the interpolation below.
                Dim elemLength As Double = Math.Sqrt((SP.x1 - SP.x2) ^ 2 + (SP.z1 - SP.z2) ^ 2)

                Dim iL As Integer = SVPROF.depth.GetUpperBound(0)

                'find value in betewen lowest value in shear profile and bottom of support element (assume Fx  = 0 there)
                Fx = Find_VALinBetweenX(depthAlong, SVPROF.depth(iL), SVPROF.Fx(iL), elemLength, 0)

                Return Fx
            Else
                Return Fx
            End If


        End Function
        ''' <summary>
        ''' Tests the line against each slice base (Xs1,Zs1)-(Xs2,Zs2) in array order and stops at
        ''' the first hit, so only one crossing is reported even if the line cuts several bases.
        ''' </summary>
        Public Function IntersectsLine(ByRef xInt As Double, ByRef zInt As Double, ByRef x1 As Double, ByRef y1 As Double, ByRef x2 As Double, ByRef y2 As Double, ByRef iSlice As Integer) As Boolean

            Dim i As Integer = -1

            For Each s As SlopeSlice In Slices
                i += 1
                If LineSegmentsIntesect(s.Xs1, s.Zs1, s.Xs2, s.Zs2, x1, y1, x2, y2, xInt, zInt) Then
                    iSlice = i
                    Return True
                End If
            Next

            ' Also reached when Slices is empty, giving -1 and False.
            iSlice = -1

            Return False


        End Function

        Public Sub SetSupportElementShearProfiles(ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MyN As Integer, ByRef DR_Side As Integer, ByRef MySoils As List(Of MODsoils.Soil), ByRef MyB As MOD_BoringClass.Boring, ByRef P3 As MOD_3D_Project.Project3D_Deep)

            ' Cleared first so profiles from a previous stage or surface never remain in the list.
            SupportElemShearProfiles.Clear()
            If DS.SupportElements.Count = 0 Then Exit Sub

            ' Sample spacing along the pile: 5 in the foot system, 2 in the metre system
            ' (UnitSystem > 1).
            Dim depthSTP As Double = 5 'foot

            If DS.ProjectInfo.UnitSystem > 1 Then depthSTP = 2 'meter
            For Each SP As MOD_SupportElement.SupportElement In DS.SupportElements

                Dim SVP As New SupportElementShearProfile
                ' Only active helical piles at stage MyN get a profile, so list positions follow
                ' the order of those piles, not the indices of DS.SupportElements.
                If SP.IsActive(MyN) And SP.Type = MOD_SupportElement.SupportElemType.HelicalPile Then

                    Dim MyBS As New MOD_BoringClass.Boring(False, False)

                    MyBS = DS.BoringAtX(SP.x1, MyN, MySoils, P3.Borings, P3, True)

                    If DS.UseCustomLineMode Or DS.SoilZones.Count > 0 Then
                        ' Layer elevations from index 1 upward are rounded to 5 decimals; layer 0
                        ' is left as it is.
                        For i As Integer = 1 To MyBS.MyLayers.Count - 1
                            MyBS.MyLayers(i).EL = Math.Round(MyBS.MyLayers(i).EL, 5)
                        Next
                    End If

                    SVP = SetSupportElementShearProfile(depthSTP, SP, MyN, DS, DR_Side, MySoils, MyBS, P3)
                    SupportElemShearProfiles.Add(SVP)
                End If

            Next


        End Sub
        Public Function SetSupportElementShearProfile(ByRef depthSTP As Double, ByRef SP As MOD_SupportElement.SupportElement, ByRef MyN As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef DR_Side As Integer, ByRef MySoils As List(Of MODsoils.Soil), ByRef MyB As MOD_BoringClass.Boring, ByRef P3 As MOD_3D_Project.Project3D_Deep) As SupportElementShearProfile

            Dim SVPROF As New SupportElementShearProfile


            Dim lenElem As Double = Math.Sqrt((SP.x1 - SP.x2) ^ 2 + (SP.z1 - SP.z2) ^ 2)
            ' Integer conversion rounds, so the count can overshoot the length; the check below
            ' steps it back. Example: length 23, step 5 gives 4.6, rounded to 5; since 25 > 23, iP
            ' becomes 4, giving samples at 0, 5, 10, 15 and 20.
            Dim iP As Integer = lenElem / depthSTP
            If depthSTP * iP > lenElem Then
                iP += -1
            End If

            ' Keeps at least one sample (index 0) even for a zero-length element.
            iP = Math.Max(iP, 0)


            ReDim SVPROF.depth(0 To iP)
            ReDim SVPROF.lateralPY(0 To iP)
            ReDim SVPROF.Fx(0 To iP)


            Dim depthAlong As Double = 0

            Dim tempSP As MOD_SupportElement.SupportElement = New MOD_SupportElement.SupportElement
            SP.CopyTo(tempSP, True)

            SP.CopyAxLoads(tempSP)


            For i As Integer = 0 To iP

                Dim LP As MOD_HelicalPileResults.HelicalPileResults = New MOD_HelicalPileResults.HelicalPileResults
                Dim SEC As New MOD_SupportElementCalculator.SupportElementCalculator

                SVPROF.depth(i) = depthAlong

                depthAlong += depthSTP

                ' The top sample is moved from 0 to 0.1. depthAlong is already advanced, so later
                ' depths are not shifted.
                SVPROF.depth(i) = Math.Max(SVPROF.depth(i), 0.1)

                ' Elevation of the sample point, with the element angle in degrees converted to
                ' radians by RAD.
                Dim ZL As Double = tempSP.z1 - Math.Sin(RAD(SP.Angle)) * SVPROF.depth(i)

                LP = SEC.PerformePilePushOverAllStagesAtLengthFromTop(DS, tempSP, MySoils, ZL, MyN, P3, DR_Side)

                Dim Vcap As Double = LP.GetVcapAtDepth(SVPROF.depth(i), MyN)

                Dim Mcap As Double = LP.GetMcapAtDepth(SVPROF.depth(i), MyN, DR_Side)

                Dim iU As Integer = LP.LateralPY(MyN).PY.GetUpperBound(0)
                ReDim SVPROF.lateralPY(i).PY(0 To iU)
                For j As Integer = 0 To iU
                    ' Moments are stored as absolute values, both in LP's curve and in the copy,
                    ' before the curve is searched at Mcap below.
                    LP.LateralPY(MyN).PY(j).M = System.Math.Abs(LP.LateralPY(MyN).PY(j).M)
                    SVPROF.lateralPY(i).PY(j).M = LP.LateralPY(MyN).PY(j).M
                    SVPROF.lateralPY(i).PY(j).DX = LP.LateralPY(MyN).PY(j).DX
                    SVPROF.lateralPY(i).PY(j).Fx = LP.LateralPY(MyN).PY(j).Fx
                Next


                Dim FxLatCap As Double = LP.ReturnLateralFxAtMoment(LP.LateralPY(MyN), Mcap)

                ' The governing capacity is the smaller of direct shear capacity and the lateral
                ' force that produces the moment capacity, divided by SP.S.
                SVPROF.Fx(i) = System.Math.Min(Vcap, FxLatCap) / SP.S

                ' A NaN result is stored as 0, so it cannot spread into interpolated values later.
                If Double.IsNaN(SVPROF.Fx(i)) Then
                    SVPROF.Fx(i) = 0
                End If
            Next

            Return SVPROF
        End Function


        ''' <summary>
        ''' Sums each slice's seismic moment about PTrot; the function's own return variable starts
        ''' at 0 and collects the total.
        ''' </summary>
        Public Function MX_SeismicAboutPT(ByRef PTrot As Dpoint, ByRef DR_Side As Integer) As Double

            If Slices Is Nothing Then Return 0

            For Each SL As SlopeSlice In Slices
                MX_SeismicAboutPT += SL.MX_SeismicAboutPT(PTrot, DR_Side)
            Next


        End Function

        Public Function SumSliceUpSeismicForce() As Double

            If Slices Is Nothing Then Return 0

            For Each SL As SlopeSlice In Slices
                SumSliceUpSeismicForce += SL.FEQ_Y
            Next

        End Function
        Public Function SumSliceHorizontalSeismicForce() As Double

            If Slices Is Nothing Then Return 0

            For Each SL As SlopeSlice In Slices
                SumSliceHorizontalSeismicForce += SL.FEQ_X
            Next

        End Function
        ''' <summary>
        ''' For each slice, adds -FEQ_Y·tan(FR)·cos(an), with FR and an used directly as radians.
        ''' Example: FEQ_Y = 10, tan(FR) = 0.5, an = 0 adds -5.
        ''' </summary>
        Public Function SumSliceSeismicBaseShearChangeOnFrictionHorizontal() As Double

            If Slices Is Nothing Then Return 0

            For Each SL As SlopeSlice In Slices
                SumSliceSeismicBaseShearChangeOnFrictionHorizontal += -SL.FEQ_Y * Math.Tan(SL.FR) * Math.Cos(SL.an)
            Next

        End Function
        ''' <summary>
        ''' Returns the indices of slices whose edge x-values are exactly equal; the list is empty
        ''' when there are none.
        ''' </summary>
        Public Function HasZeroSliceWidths() As List(Of Integer)

            Dim result As New List(Of Integer)
            For i As Integer = 0 To Slices.GetUpperBound(0)
                If Slices(i).Xs1 = Slices(i).Xs2 Then
                    result.Add(i)
                End If
            Next

            Return result
        End Function

        ''' <summary>
        ''' True as soon as either edge of any slice has its base above its top; equal elevations
        ''' are not flagged.
        ''' </summary>
        Public Function HasNegativeHeight() As Boolean

            For i As Integer = 0 To Slices.GetUpperBound(0)

                If Slices(i).Zs1 > Slices(i).ZT1 Then
                    Return True
                End If
                If Slices(i).Zs2 > Slices(i).ZT2 Then
                    Return True
                End If
            Next

            Return False
        End Function
    End Class
End Module
End Namespace
