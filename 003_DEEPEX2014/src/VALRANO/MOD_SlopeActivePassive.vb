' Runs slope-stability checks for a critical-failure search object. One routine builds slices for
' a trial surface, adds water, load, footing and wall forces, optionally adds an active thrust to
' an end slice, and solves with Morgenstern-Price. A helper reports which active wall, if any,
' spans a ground x coordinate. The passive search entry point prepares the soil code, the slope
' search settings and the ground arrays, then hands off to an overload that fixes one end of the
' surface at the base point before running the full automatic iteration. Instance fields such as
' SL, R, DR_Side, Slices and the Y limits carry state between these calls, so the order of calls
' matters.
Imports DEEPEX2014.MOD_EquivalentFluidPressureRegion
Imports DEEPEX2014.MODsoils

Namespace DEEPEX2014
Partial Module MOD_SlopeActivePassive

    Partial Class CriticalFailureSearch
        Inherits SlidingSurface



        Public Sub AnalyzeSlopeStabilityCaseSoilOnly(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef tempUserCode As General_SoilCode, ByRef DR_Side As Integer, ByRef MyB As Boring,
                                                     ByRef MySoils As List(Of Soil),
                                                     ByRef SS As SlopeSearch, ByRef SLP As SlopePoint, ByRef R As Double,
                                                     ByRef Windex As Integer, ByRef UserSoilCase1 As Integer, ByRef Xground() As Double, ByRef Zground() As Double, ByRef UseCustomLineMode As Boolean, ByRef CustomFailureSurface As SurfaceLine,
                                                     ByRef UseSlopeCodeB As Boolean,
                                                     ByRef y3Dmin As Double, ByRef y3Dmax As Double, ByRef OptForceCustomSurface As Boolean,
                                                     ByRef OptConsiderActiveLoad As Boolean, ByRef FXact As Double, ByRef FZact As Double, ByRef Zact As Double, ByRef Xact As Double, ByRef MyScratch As ScratchWriter, ByRef OptRecordScratch As Boolean,
                                                     ByRef P3 As Project3D_Deep)
            ' Single-entry soil code holding the slope code case for this stage;
            ' OptionIncludeWaterForce is passed into the same call and is read by the later slice
            ' and load routines.
            Dim tempSoilCode As New General_SoilCode(0)
            Dim OptionIncludeWaterForce As Boolean
            tempSoilCode.S(0) = ReturnSlopeCodeCase(MyN, tempUserCode, UserSoilCase1, DS, SS, OptionIncludeWaterForce)

            Dim OptExFailure As Boolean
            OptExFailure = False
            ' Resets the unbalanced-X correction factor before each analysis so a value left by an
            ' earlier run does not carry into this one.
            MP_CorrectionFactorUnblancedX = 1.0  '12.2020

            ' Only Type 1 switches on side water forces and load moments here; the other types
            ' leave both flags untouched.
            Select Case SS.Type '02.2022
                Case 0
                    'DO NOT INCLUDE WATER FORCES 
                    'brought inside sliceQY
                Case 1
                    OptionIncludeWaterOnSides = True
                    OptionIncludeMomentsOnLoads = True
                Case 2
                    'DO NOT OPTIONINCLUDEWATERONSIDES
            End Select

            ' R and DR_Side are stored on the instance before the slices are built, because the
            ' slice routines receive Me and work from its state.
            Me.R = R
            Me.DR_Side = DR_Side

            SetSlicesCustomLimits(MyN, DR_Side, DS, MyB, MySoils, SS, SLP, R, Windex, tempUserCode, OptionIncludeWaterOnSides, Xground, Zground, UseCustomLineMode, CustomFailureSurface, UseSlopeCodeB, False, 1.0R, OptForceCustomSurface, P3, True)

            ' YlimMIN and YlimMax are instance fields, so this call uses whatever Y limits the
            ' object holds at this point.
            Qy_Slice(MyN, YlimMIN, YlimMax, Me, SS, DS, tempSoilCode, DR_Side, 0, False, 1.0R, OptionIncludeWaterForce, SLP, P3)

            ' Type 3 marks an external-failure run, which changes how Slope_MorgensternPrice
            ' treats the surface.
            If SS.Type = 3 Then OptExFailure = True

            MP_CalculateMXwater(Me)

            MP_LoadsAddQX_MFX(MyN, DR_Side, DS.LineLoads, DS.Surcharges, Slices, DS, tempSoilCode, OptionIncludeWaterForce, 0, SLP, y3Dmin, y3Dmax, P3.Footings, P3)

            ' Base strength reduction runs after all water and load forces are on the slices and
            ' before the wall forces are placed.
            ReduceSliceBaseParametersForCombinationFS_RES(Slices, DS, MyN, tempUserCode, OptionIncludeWaterForce, tempSoilCode)

            MP_PlaceActiveWallFxFyMXY(Me, DS, MyN, tempUserCode, MySoils, MyB, SS, SLP, UseSlopeCodeB, MyScratch, OptRecordScratch, P3)

            If OptConsiderActiveLoad Then

                ' k = -1 reverses the sign of FXact, so the active horizontal force is applied
                ' opposite to the sign it was supplied with.
                Dim k As Integer = -1
                ' The thrust goes on the end slice next to the wall: the last slice when DR_Side
                ' is zero or negative, the first slice otherwise.
                If DR_Side <= 0 Then
                    Dim LastSliceIndex As Integer = Slices.GetUpperBound(0)
                    Slices(LastSliceIndex).Force_GenerateMomentsForcesXYToSlices(k * FXact, FZact, Xact, Zact, DR_Side, True, True)
                Else
                    'Oct 16, 2013 found cofusing name
                    Slices(0).Force_GenerateMomentsForcesXYToSlices(k * FXact, FZact, Xact, Zact, DR_Side, True, True)
                End If
            End If

            ' Cleared before solving so the flag reflects only the rotational result of this run.
            FSrotExists = False

            Slope_MorgensternPrice(MyN, DS, Me, SS, MyB, DR_Side, SLP, YlimMIN, YlimMax, DS.ProjectInfo.UnitSystem, MySoils, tempUserCode, OptExFailure)

        End Sub
        ''' <summary>
        ''' Returns the first wall index, from 0 to GetNumberOfWalls inclusive, that is active at
        ''' stage MyN and lies strictly between that wall's left and right surfaces; returns -1 if
        ''' there is none.
        ''' </summary>
        Public Shared Function SurfacePointIsWithinActiveWall(ByRef x As Double, ByRef MyN As Integer, ByRef DS As DesignSection) As Integer
            Dim MyEndWall As Integer
            MyEndWall = -1
            ' Rounding to 4 decimals on both sides absorbs floating noise. For example, if
            ' SurfaceL ends at 10.0 and SurfaceR starts at 10.5, then x = 10.25 matches that wall,
            ' but x = 10.0 does not, because the test is strict.
            Dim MyNewX As Double = Math.Round(x, 4)
            Dim MAXwalls As Integer = DS.GetNumberOfWalls
            For Cnt As Integer = 0 To MAXwalls
                If DS.Staging(Cnt).S(MyN).AnyWallIsActive Then
                    If MyNewX > Math.Round(DS.Staging(Cnt).S(MyN).SurfaceL(DS.Staging(Cnt).S(MyN).SurfaceL.GetUpperBound(0)).X, 4) And MyNewX < Math.Round(DS.Staging(Cnt).S(MyN).SurfaceR(0).X, 4) Then Return Cnt
                End If
            Next
            Return -1
        End Function
        Public Sub AnalyzePassiveSurfaceAutoIteration(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef MyB As Boring,
                                             ByRef MySoils As List(Of Soil),
                                      ByRef SF As SlidingSurface, ByRef TXT_Up As TextBox, ByRef MyFRM As FormMainNew, ByRef OptAllowTensionCrack As Boolean,
                                      ByRef OptRefreshForm As Boolean,
                                      ByRef RS_Side As Integer, ByRef OptUseEQK As Boolean, ByRef OptUseCustomSurface As Boolean,
                                      ByRef P3 As Project3D_Deep, ByRef Windex As Integer)


            ' The thrust flag and the FX total are cleared before a new passive search, so results
            ' from an earlier search are not reused.
            ThrustIsCalculated = False

            FX = 0


            Dim tempUserCode As New General_SoilCode
            Reset_SoilCode(tempUserCode)
            Dim UserSoilCase1 As Integer = DS.Return_CurrentUserSoilCode
            DS.Return_TempUserCode(MyN, UserSoilCase1, tempUserCode)


            SL = DS.SlopeSR(0)
            ' Both grid start steps come from MyDXstart, which gives the same starting spacing in
            ' X and Y.
            SL.AUTO_DXi = MyDXstart
            SL.AUTO_DYi = MyDXstart
            SL.AUTO_nP = nPoints

            ' DXslice only tightens the slice width, and only when it is positive.
            If DXslice > 0 Then SL.DX = Math.Min(SL.DX, DXslice)

            SL.AUTO_MaxIter = 1000


            SetOutOfPlane3Dlimits(MyN, DS.Staging(0).MyWall, DS, SL, P3)
            ' The out-of-plane limits set just above are captured here before the search can
            ' change YlimMIN and YlimMax.
            Dim y3Dmin As Double = YlimMIN
            Dim y3Dmax As Double = YlimMax
            Dim Xground() As Double
            Dim ZGround() As Double
            MOD_SlopeStabl.SlidingSurface.SetGroundSurfaceArray(MyN, DS, Xground, ZGround, True)

            AnalyzePassiveSurfaceAutoIteration(MyN, DS, tempUserCode, MyB,
                                               MySoils,
                                      SF, TXT_Up, UserSoilCase1, Xground, ZGround, False, y3Dmin, y3Dmax, MyFRM, OptAllowTensionCrack, OptRefreshForm, RS_Side, OptUseEQK, OptUseCustomSurface, P3, Windex)
        End Sub
        Public Sub AnalyzePassiveSurfaceAutoIteration(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef tempUserCode As General_SoilCode, ByRef MyB As Boring,
                                             ByRef MySoils As List(Of Soil),
                                      ByRef SF As SlidingSurface, ByRef TXT_Up As TextBox, ByRef UserSoilCase1 As Integer, ByRef Xground() As Double, ByRef Zground() As Double, ByRef UseSlopeCodeB As Boolean, ByRef y3Dmin As Double, ByRef y3Dmax As Double, ByRef MyFRM As FormMainNew, ByRef OptAllowTensionCrack As Boolean,
                                      ByRef OptRefreshForm As Boolean,
                                      ByRef RS_Side As Integer, ByRef OptUseEQK As Boolean, ByRef OptUseCustomSurface As Boolean,
                                      ByRef P3 As Project3D_Deep, ByVal Windex As Integer)

            ' One end of the trial surface is pinned at the base point and the other ranges from
            ' XlimitMIN to XlimitMAX. When RS_Side is zero or negative, the left end ranges and
            ' the right end is pinned.
            If RS_Side <= 0 Then
                SL.AUTO_XLmin = XlimitMIN
                SL.AUTO_XLmax = XlimitMAX
                SL.AUTO_XRmax = PTbase.X
                SL.AUTO_XRmin = PTbase.X
            Else
                SL.AUTO_XLmax = PTbase.X
                SL.AUTO_XLmin = PTbase.X
                SL.AUTO_XRmin = XlimitMIN
                SL.AUTO_XRmax = XlimitMAX
            End If

            SL.AUTO_Use = True
            SL.Type = 1
            ' The driving side is always the opposite of the retained side.
            DR_Side = -RS_Side

            Dim Mysurf As New SurfaceLine
            ' With a custom surface, the stage-0 custom slope surface for stage MyN is passed;
            ' otherwise a new empty SurfaceLine is passed.
            If OptUseCustomSurface Then

                AnalyzePassiveSurfaceAutoIterationFull(MyN, DS, tempUserCode, RS_Side, MyB, MySoils, Windex, SF, TXT_Up, UserSoilCase1, DS.UseCustomLineMode, Xground, Zground, UseSlopeCodeB, y3Dmin, y3Dmax, MyFRM, OptAllowTensionCrack, OptRefreshForm, OptUseEQK, OptUseCustomSurface, DS.Staging(0).S(MyN).CustomSlopeSurface(0), P3)
            Else
                Dim MYS As New SurfaceLine
                AnalyzePassiveSurfaceAutoIterationFull(MyN, DS, tempUserCode, RS_Side, MyB, MySoils, Windex, SF, TXT_Up, UserSoilCase1, DS.UseCustomLineMode, Xground, Zground, UseSlopeCodeB, y3Dmin, y3Dmax, MyFRM, OptAllowTensionCrack, OptRefreshForm, OptUseEQK, OptUseCustomSurface, MYS, P3)
            End If

            ' Runs only after the full search finishes, so Copy works with this instance's final
            ' state and SF.
            Copy(Me, SF)


        End Sub

    End Class

End Module
End Namespace
