Imports System.Math
Imports DeepExLinkCsharp
Imports OpenTK

Namespace DEEPEX2014
Partial Module MOD_SlopeStabl
    Partial Public Class SlidingSurface

    ''' <summary>
    ''' This runs the automatic search for the lowest FS. The steps are, in order: an optional user
    ''' start surface, then trial surfaces from XL/XR ranges or from entry/exit node pairs, then a
    ''' grid over XL and XR. After that come optional soft-layer exploration and a specific
    ''' refinement, and finally results are stored into DS. The search returns early with no result
    ''' when trial generation fails or no trial surface passes.
    ''' </summary>
    Public Sub AnalyzeSlopeStabilityAutomaticIteration(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef tempUserCode As General_SoilCode, ByRef DR_Side As Integer, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef SL As SlopeSearch, ByRef Windex As Integer, ByRef SLP(,) As SlopePoint, ByRef SF As SlidingSurface, ByRef TXT_Up As TextBox, ByRef UserSoilCase1 As Integer, ByRef UseCustomLineMode As Boolean, ByRef Xground() As Double, ByRef Zground() As Double, ByRef UseSlopeCodeB As Boolean, ByRef y3Dmin As Double, ByRef y3Dmax As Double, ByRef MyFRM As FormMainNew, ByRef MyScratch As ScratchWriter, ByRef OptRecordScratch As Boolean, ByRef P3 As Project3D_Deep)


        ' SOME NOTES
        '   This sub runs the specific slope stability calculations for
        '       a. Automatic search (where user gives limits on xL, xR lower bounds, etc
        '       b. User-specified line (follow or collapse surface)        
        '   Note that given the very specific geometric nature of this problem, the "greek" letters
        '   inside of the analysis part is actually given in x,z style coordinates. That is, their x is the moment arm in the
        '   x direction (not necessarily the slice width) and z is the moment arm in the vertical direction.

        TypeDescribe = "Automatic-MonteCarlo search"

        Dim Iradius As Integer
        Dim Jradius As Integer
        Dim outer1 As Boolean = True
        Dim NewWindex As String
        Dim NumBase As Integer
        Dim Ang0 As Double, Ang1 As Double, Ang2 As Double, Ang3 As Double, Ang4 As Double
        ' (Collapse style user-specified line)
        Dim User_Center As New SurfaceLine
        Dim contourAlong As Integer = 0
        Dim contourMax As Integer = 10
        Dim FSmin As Double = 1000000.0
        Dim FSref As Double = 1000000.0
        Dim DX As Double, DY As Double
        Dim Valid As Boolean
        Dim Soft As Boolean, accel As Boolean, BestPerp_held As Boolean, ValidAuto As Boolean
        Dim FSfail As Double, SlopeResult As Double

        ' start by grabbing whether this 2D section is active or passive
        Dim sectionAreaActive As Double = SL.A_act
        Dim sectionAreaPassive As Double = SL.A_pas
        ' The parameter DR_Side hides the field of the same name inside this method, so Me. is
        ' needed to store the side on the instance.
        Me.DR_Side = DR_Side

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Notes on coordinate system for this problem within the Slope Stability world
        '
        ' Important note:
        '   All of the information that is getting turned into an array is in x,y.
        '   That includes the sliding surface, the moment backcalcs, etc. The
        '   math transforms it all into x,z. The slice widths and slice centers
        '   are treated in the x-direction and not the centerline of the failure
        ' surface.
        '
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''


        Iradius = 0 ' this is the number of points in the y direction
        Jradius = 0 ' this is the number of points in the x direction
        Dim NR As Integer = SL.nR
        Dim Xc As Double, Xmin As Double, Xmax As Double
        Xc = SL.Xc
        Xmin = Xc + SL.DXX
        Dim Yc As Double, Ymin As Double, Ymax As Double
        Yc = SL.Yc
        Ymin = Yc + SL.DZZ
        Dim Xinc As Double = (Xmin - Xc) / SL.nX
        Dim Yinc As Double = (Ymin - Yc) / SL.nY
        Iradius = 0
        Jradius = 0
        ' The idea is that I am going to create a series of radii, each with their own Xc, Yc, and R0 x, y
        Dim BL_PT1 As New Dpoint, BL_PT2 As New Dpoint, BL_PT1_exists As Boolean, BL_PT2_exists As Boolean, Velocity As New Dpoint
        BL_PT1.X = SL.BL_PT1.X
        BL_PT1.Y = SL.BL_PT1.Y
        BL_PT2.X = SL.BL_PT2.X
        BL_PT2.Y = SL.BL_PT2.Y
        ' BL_PT1 is kept as the leftmost base point. The points are swapped when given right to
        ' left.
        If SL.BL_PT2.X < SL.BL_PT1.X Then
            BL_PT2.X = SL.BL_PT1.X
            BL_PT2.Y = SL.BL_PT1.Y
            BL_PT1.X = SL.BL_PT2.X
            BL_PT1.Y = SL.BL_PT2.Y
        End If

        ' With Iradius and Jradius both 0, SLP holds a single point (0,0).
        ReDim SLP(Iradius, Jradius)
        Dim ZERO_Pt As New SlopePoint
        Dim ROT As Double = SL.Rotation * PI / 180.0
        ' This is cleared before any early Return, so a search that finds no surface leaves the
        ' stage marked as not calculated.
        DS.Staging(0).S(MyN).SlopeStabIsCalculated = False
        FSmin = 1000000

        ' start with inside loop iteratively span the x-centers
        ' Start an effective monte carlo search
        NumBase = SL.BL_Ndiv
        ' A negative division count is treated as zero.
        NumBase = Max(NumBase, 0)
        Dim Result3L As New Dpoint
        Dim Result3R As New Dpoint
        SLP(Jradius, Iradius).X = Xc
        SLP(Jradius, Iradius).Y = Yc
        SLP(Jradius, Iradius).FSrotExists = False

        ' This is for the monte carlo analysis - tossing out infeasible grids
        Dim contourcounter As Integer
        contourcounter = -1
        FSref = 1000000.0
        Dim dxBottomT As Double = BL_PT2.X - BL_PT1.X
        Dim dyBottomT As Double = BL_PT2.Y - BL_PT1.Y
        Dim PerpSurfTemp As New SurfaceLine
        Dim PerpSurfTT As New SurfaceLine
        Dim BestPerpSurf As New SurfaceLine
        Dim PerpSurfT As New SurfaceLine

        Dim FErrTolerance As Double, XtTempL As Double, XtTempR As Double
        Dim ContourX As Integer
        ' ForceTolerance is given in percent. For example, 5 becomes 0.05, and 0.05 becomes
        ' 0.0005, which is raised to the floor of 0.001.
        FErrTolerance = SL.ForceTolerance / 100.0
        FErrTolerance = Max(FErrTolerance, 0.001)
        Dim Xstartpoints As Integer = 5
        Dim delL As Double, Xli As Double, Xstart As Double
        Dim delR As Double, Xri As Double, Xrend As Double
        ' 1000 is a sentinel, so any real FS below it replaces it.
        Dim FSoverallmin As Double = 1000
        delL = (SL.AUTO_XLmax - SL.AUTO_XLmin) / Xstartpoints
        ' The sign is reversed on purpose, so XtTempR walks down from XRmax while XtTempL walks up
        ' from XLmin. For example, XRmin=20 and XRmax=30 give delR=-2 and XtTempR=30,28,...,20.
        delR = (SL.AUTO_XRmin - SL.AUTO_XRmax) / (Xstartpoints)
        If DR_Side <= 0 Then
            XtTempL = 0.5 * (SL.AUTO_XLmin + SL.AUTO_XLmax)
            XtTempR = 0.5 * (SL.AUTO_XRmin + SL.AUTO_XRmax)
        Else
            XtTempL = 0.5 * (SL.AUTO_XLmin + SL.AUTO_XLmax)
            XtTempR = 0.5 * (SL.AUTO_XRmin + SL.AUTO_XRmax)
        End If
        ' This writes back into SL, so later users of AUTO_DXi see a positive step.
        If SL.AUTO_DXi <= 0.0 Then
            SL.AUTO_DXi = 1.0
        End If
        Dim Xtemp As Double, XI_auto As Double
        Dim FacesRotate As Boolean = False

        ' we may want to add an optional flag where we go back to the functionality of ignoring the center point and
        ' instead focusing on Xl and Xr searches with the assumption that we are starting with a good surface.
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

        FacesRotate = ShouldUseSurfaceFollowingMethod(Xground, Zground, SL, 75.0)

        ' this "manual start" method is only relevant in combination with the surface following method
        If DS.Staging(0).S(MyN).UseSlopeAutoSearchStartSurface Then

            ' generate the initial slope sliding surface to test from some user-specified initial line
            PerpSurfTemp = GenerateSlidingSurfaceFromInitialLine(DS.Staging(0).S(MyN).SlopeAutoSearchStart, DS, MyN, DR_Side)

            ' A usable start surface jumps straight to FoundGoodStartLine. This skips trial
            ' generation, the XL/XR grid and the block that copies into SF. PerpSurfTemp and
            ' BestPerpSurf both hold the start surface for the refinement calls at the end.
            If PerpSurfTemp IsNot Nothing Then

                Dim SlopeVerified As Integer = AnalyzeSlopeStabilityCase(MyN, DS, tempUserCode, DR_Side, MyB, MySoils, SL, ZERO_Pt, SlopeResult, Windex, UserSoilCase1, Xground, Zground, UseCustomLineMode, Result3L, Result3R, sectionAreaActive, sectionAreaPassive, PerpSurfTemp, UseSlopeCodeB, y3Dmin, y3Dmax, 1.0, Soft, Velocity, accel, True, MyScratch, OptRecordScratch, P3.WallSections, P3)

                If SlopeVerified < 0 Then
                    FSrotExists = False ' surface is bad
                    SlopeVerified = SlopeVerified ' two places in a row to break on
                End If

                ' FSrot and FSrotExists on this instance are read as the result of the analysis
                ' call just made. Every acceptance test below depends on that.
                If FSrotExists Then
                    FSoverallmin = Me.FSrot
                    PerpSurfTemp.Copy(PerpSurfTemp, BestPerpSurf)
                    BestPerpSurf.Copy(BestPerpSurf, PerpSurfT)
                    BestPerp_held = True
                    XI_auto = Me.FSrot
                    FSoverallmin = XI_auto
                    NewWindex = "Auto search start user surface, FS= " & Math.Round(XI_auto, 3) & vbNewLine
                    Calc_Message = NewWindex
                    FSmin = Me.FSrot
                    Update_TXTbox(TXT_Up, NewWindex)
                    GoTo FoundGoodStartLine
                End If


            End If
        End If


        If Not FacesRotate Then
            ' The range is 0 To Xstartpoints inclusive, so 6 trials are made and both ends of each
            ' range are tested.
            For Icount As Integer = 0 To Xstartpoints
                ' move to a new Xl and Xr
                XtTempL = SL.AUTO_XLmin + delL * Icount
                XtTempR = SL.AUTO_XRmax + delR * Icount

                Valid = GenerateReasonableCustomSurfaceNew(MyN, DS, XtTempL, XtTempR, PerpSurfTemp, SL.AUTO_nP, DR_Side, tempUserCode, MyB, MySoils, SL, P3)

                ' A single failed generation ends the whole search, even if earlier trials were
                ' valid.
                If Not Valid Then
                    NewWindex = "Stage " & (MyN) & ": Slope Stability => Automatic failure surface initial surface generation failed. Aborting calculations."
                    Calc_Message = NewWindex
                    FSref = FSfail
                    Update_TXTbox(TXT_Up, NewWindex)
                    Return
                End If

                ' we need to explicitly check for whether this new surface fits the criteria in place on the manual slope surfaces.
                ' Do that here before continuing.
                Dim Temp_Valid As Boolean = SlopeSurfaceMeetsAngleLimitCriteria(PerpSurfTemp, Xground, Zground, SL)
                If Temp_Valid Then

                    Dim SlopeVerified As Integer = AnalyzeSlopeStabilityCase(MyN, DS, tempUserCode, DR_Side, MyB, MySoils, SL, ZERO_Pt, SlopeResult, Windex, UserSoilCase1, Xground, Zground, UseCustomLineMode, Result3L, Result3R, sectionAreaActive, sectionAreaPassive, PerpSurfTemp, UseSlopeCodeB, y3Dmin, y3Dmax, 1.0, Soft, Velocity, accel, True, MyScratch, OptRecordScratch, P3.WallSections, P3)

                    ' A negative status overrides FSrotExists, so a failed analysis can never be
                    ' taken as the best surface.
                    If SlopeVerified < 0 Then
                        FSrotExists = False ' surface is bad
                    End If

                    If FSrotExists Then
                        ' Strict less-than means that on equal FS the earlier surface is kept.
                        If FSrot < FSoverallmin Then
                            FSoverallmin = FSrot
                            PerpSurfTemp.Copy(PerpSurfTemp, BestPerpSurf)
                            BestPerp_held = True
                        End If
 
                    End If
                End If
            Next
        Else

            ' move to a new Xl and Xr
            Dim NodeStartList As New List(Of NODE), NodeEndList As New List(Of NODE)
            ' The surface-following branch asks for twice as many candidate points (10).
            Xstartpoints = Xstartpoints * 2
            Dim ValidEntries As Boolean = GenerateEntryExitPointsForSteepSurface(MyN, DS, SL, DR_Side, P3, Xground, Zground, Xstartpoints, NodeStartList, NodeEndList)
            Dim SuccessfulInitial As Boolean
            Dim iindex As Integer
            If ValidEntries Then
                ' we successfully found a bunch of entry/exit points for steep surface analysis.
                ' Run through each entry / exit point pair and get FSmin.

                Dim MaxIndex As Integer = NodeEndList.Count - 1
                ' Start nodes are paired with end nodes taken from the far end of the list. For
                ' example, 4 start and 3 end nodes give MinEntries=2 and the pairs (0,2), (1,1),
                ' (2,0).
                Dim MinEntries As Integer = Min(NodeStartList.Count - 1, NodeEndList.Count - 1)
                For Icount As Integer = 0 To MinEntries
                    MaxIndex = Max(MaxIndex, 0)
                    SuccessfulInitial = GenerateReasonableCustomSurfaceFromNodes(MyN, DS, NodeStartList(Icount), NodeEndList(MaxIndex), PerpSurfTemp, SL.AUTO_nP, DR_Side, tempUserCode, MyB, MySoils, SL, P3, Xground, Zground, True)
                    MaxIndex -= 1
                    ' Unlike the other branch, a failed pair is skipped and the search goes on.
                    If Not SuccessfulInitial Then
                        Continue For
                    End If
                    ' we need to explicitly check for whether this new surface fits the criteria in place on the manual slope surfaces.
                    ' Do that here before continuing.
                    Dim Temp_Valid As Boolean = SlopeSurfaceMeetsAngleLimitCriteria(PerpSurfTemp, Xground, Zground, SL)
                    If Temp_Valid Then

                        Dim SlopeVerified As Integer = AnalyzeSlopeStabilityCase(MyN, DS, tempUserCode, DR_Side, MyB, MySoils, SL, ZERO_Pt, SlopeResult, Windex, UserSoilCase1, Xground, Zground, UseCustomLineMode, Result3L, Result3R, sectionAreaActive, sectionAreaPassive, PerpSurfTemp, UseSlopeCodeB, y3Dmin, y3Dmax, 1.0, Soft, Velocity, accel, True, MyScratch, OptRecordScratch, P3.WallSections, P3)

                        If SlopeVerified < 0 Then
                            FSrotExists = False ' surface is bad
                        End If

                        If FSrotExists Then
                            If FSrot < FSoverallmin Then
                                FSoverallmin = FSrot
                                PerpSurfTemp.Copy(PerpSurfTemp, BestPerpSurf)
                                BestPerp_held = True
                            End If

                        End If
                    End If
                Next

            End If

        End If

        ' If no trial surface passed, the method returns without results.
        If Not BestPerp_held Then Return

        ' now reanalyze that surface and set up base values for the rest of the tests here
        BestPerpSurf.Copy(BestPerpSurf, PerpSurfT)
        ' Reanalysing the best surface makes FSrot and the slices on this instance belong to it
        ' before the grid compares against it.
        Call AnalyzeSlopeStabilityCase(MyN, DS, tempUserCode, DR_Side, MyB, MySoils, SL, ZERO_Pt, SlopeResult, Windex, UserSoilCase1, Xground, Zground, UseCustomLineMode, Result3L, Result3R, sectionAreaActive, sectionAreaPassive, BestPerpSurf, UseSlopeCodeB, y3Dmin, y3Dmax, 1.0, Soft, Velocity, accel, True, MyScratch, OptRecordScratch, P3.WallSections, P3)

        XI_auto = Me.FSrot
        FSoverallmin = XI_auto

        ' next create a ib x il grid of searches that goes through the various centers and adjusts the base points on the other side
        Dim dXXL As Double, dxprime As Double
        ' The step is a fifth of one range and a quarter of the other, depending on side, with a
        ' floor of 1.0. For example, a range of 10 gives 2, and a range of 3 gives 1.0. The floor
        ' keeps the loop count bounded.
        If DR_Side <= 0 Then
            dXXL = Max(Abs(SL.AUTO_XLmax - SL.AUTO_XLmin) / 5.0, 1.0)
            dxprime = Max(Abs(SL.AUTO_XRmax - SL.AUTO_XRmin) / 4.0, 1.0)
        Else
            dXXL = Max(Abs(SL.AUTO_XLmax - SL.AUTO_XLmin) / 4.0, 1.0)
            dxprime = Max(Abs(SL.AUTO_XRmax - SL.AUTO_XRmin) / 5.0, 1.0)
        End If

        ' The loops run only when XLmax >= XLmin and XRmax >= XRmin. Otherwise no grid surface is
        ' tried.
        For XLstep As Double = SL.AUTO_XLmax To SL.AUTO_XLmin Step -dXXL
            XtTempL = XLstep
            ' This controls the rays.
            For XRstep As Double = SL.AUTO_XRmin To SL.AUTO_XRmax Step dxprime

                XtTempR = XRstep

                Valid = ExamineSlidingSurfaceToExistingAuto(MyN, XI_auto, BestPerpSurf, XtTempL, XtTempR, DS, tempUserCode, DR_Side, MyB, MySoils, SL, Windex, UserSoilCase1, UseCustomLineMode, Xground, Zground, UseSlopeCodeB, y3Dmin, y3Dmax, ZERO_Pt, SlopeResult, Result3L, Result3R, sectionAreaActive, sectionAreaPassive, Soft, Velocity, accel, MyScratch, OptRecordScratch, P3)

                If Valid = True And XI_auto < FSoverallmin Then
                    ' first check whether this is a reasonable surface to continue with.
                    If FSrotExists Then
                        ' A lower FS is rejected when the base slices fail the force tolerance
                        ' check.
                        If Not BaseSliceChecksAreProper(Me.Slices, FErrTolerance, DS.ProjectInfo, outer1) Then
                            FSrotExists = False
                        End If
                    End If
                    If FSrotExists Then ' we assume a new better v exists and it meets all requirements. Check and see which case it falls in.
                        FSoverallmin = XI_auto
                        ValidAuto = True
                        Try
                            contourAlong = contourAlong + 1
                            ' The textbox is cleared on every 11th improvement so the progress
                            ' text stays short.
                            If contourAlong > contourMax Then
                                If TXT_Up IsNot Nothing Then TXT_Up.Text = ""
                                contourAlong = 0
                            End If
                            NewWindex = "Auto search xl= " & Math.Round(XtTempL, 3) & ", xR= " & Math.Round(XtTempR, 3) & ", FS= " & Math.Round(XI_auto, 3) & vbNewLine
                            Update_TXTbox(TXT_Up, NewWindex)
                            ' PerpSurfTemp is the surface reanalysed at the end, so it takes
                            ' BestPerpSurf here.
                            PerpSurfTemp.Copy(BestPerpSurf, PerpSurfTemp)
                        Catch ex As Exception
                        End Try
                    End If

                End If

            Next

        Next


        ' if the new surface from expansion requirements did not find something better than the starter routine, swap in the new best surface anyway
        If Not ValidAuto And BestPerp_held Then
            ' No grid improvement: the starter best saved in PerpSurfT becomes the final surface.
            PerpSurfT.Copy(PerpSurfT, PerpSurfTemp)
            ValidAuto = True
        End If

        If ValidAuto Then
            ' Soft is reset before the final analysis, so the flag set by earlier calls does not
            ' carry into it.
            Soft = False
            ' The final analysis must come before nail mobilization and the copies into SF, so
            ' that this instance holds the critical surface's slices and FS.
            Call AnalyzeSlopeStabilityCase(MyN, DS, tempUserCode, DR_Side, MyB, MySoils, SL, ZERO_Pt, SlopeResult, Windex, UserSoilCase1, Xground, Zground, UseCustomLineMode, Result3L, Result3R, sectionAreaActive, sectionAreaPassive, PerpSurfTemp, UseSlopeCodeB, y3Dmin, y3Dmax, 1.0, Soft, Velocity, accel, True, MyScratch, OptRecordScratch, P3.WallSections, P3)

            CallSoilNailMobilization(MyN, DS, tempUserCode, DR_Side, MyB, MySoils, SL, ZERO_Pt, SlopeResult, Windex, UserSoilCase1, Xground, Zground, UseCustomLineMode, BL_PT1, BL_PT2, sectionAreaActive, sectionAreaPassive, User_Center, UseSlopeCodeB, y3Dmin, y3Dmax, Soft, Velocity, accel, MyScratch, OptRecordScratch, P3)

            ' ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            ' Set up the correct critical surface into FSmin and SF
            FSref = FSrot
            FSmin = FSref
            Copy(Me, SF)
            CopySlices(Me, SF)
            CopySoilNailForceToSoilNails(MyN, Me, DS)
            DS.Staging(0).S(MyN).SlopeStabIsCalculated = True
            ' Set up BestPerpSurf as the best sliding surface for this critical surface.
            PerpSurfTemp.Copy(PerpSurfTemp, BestPerpSurf)

        End If

FoundGoodStartLine:

        ' Soft-layer surfaces only update PerpSurfTemp and FSoverallmin. SF is filled later by the
        ' refinement and result calls.
        If SL.UseSoftLayerExploration Then
            Try
                ' added as enhancement to original code, 9/7/2021
                Dim SoftLayerExplorationList As New List(Of SurfaceLine)
                GenerateEnhancedSoftLayerExplorationSurfaces(SL, DS, MyN, DR_Side, tempUserCode, MyB, MySoils, P3, SL.AUTO_nP, SoftLayerExplorationList, Xground, Zground)
                For Each newbasesurface In SoftLayerExplorationList
                    ' A failure on one exploration surface is swallowed so the remaining surfaces
                    ' are still tried.
                    Try

                        Dim SlopeVerified1 As Boolean = SlopeSurfaceMeetsAngleLimitCriteria(newbasesurface, Xground, Zground, SL)
                        If SlopeVerified1 Then
                            ' now I can get into the function to analyze.
                            Dim SlopeVerified As Integer = AnalyzeSlopeStabilityCase(MyN, DS, tempUserCode, DR_Side, MyB, MySoils, SL, ZERO_Pt, SlopeResult, Windex, UserSoilCase1, Xground, Zground, UseCustomLineMode, Result3L, Result3R, sectionAreaActive, sectionAreaPassive, newbasesurface, UseSlopeCodeB, y3Dmin, y3Dmax, 1.0, Soft, Velocity, accel, True, MyScratch, OptRecordScratch, P3.WallSections, P3)
                            If SlopeVerified < 0 Then
                                FSrotExists = False ' surface is bad
                            End If
                            If FSrotExists Then
                                ' An exploration surface is taken only when its FS exists, its
                                ' base slices pass the tolerance check and its FS is strictly
                                ' lower.
                                If BaseSliceChecksAreProper(Me.Slices, FErrTolerance, DS.ProjectInfo, outer1) Then
                                    If FSrot < FSoverallmin Then ' it is less, so update our result values
                                        FSoverallmin = FSrot
                                        newbasesurface.Copy(newbasesurface, PerpSurfTemp)
                                        NewWindex = "Soft layer exploration found FS = " & Math.Round(FSrot, 4) & vbNewLine
                                        Calc_Message = NewWindex
                                        Update_TXTbox(TXT_Up, NewWindex)
                                    End If
                                End If
                            End If
                        End If
                    Catch ex As Exception
                    End Try
                Next
            Catch ex As Exception
            End Try
        End If

        ' end of original code
        ' tested on March 17, 2024 and confirmed working for polygon A. 

        Dim Radiusmin As Integer
        Radiusmin = SL.AUTO_MaxIter ' this is the number of points in the y direction
        ' The refinement follows the same FacesRotate choice that produced the trial surfaces.
        If Not FacesRotate Then
            AnalyzeSlopeStabilityAutoSpecific(MyN, DS, tempUserCode, DR_Side, MyB, MySoils, SL, Windex, SLP, SF, TXT_Up, UserSoilCase1, UseCustomLineMode, Xground, Zground, UseSlopeCodeB, y3Dmin, y3Dmax, MyFRM, MyScratch, OptRecordScratch, P3, PerpSurfTemp, BestPerpSurf, -1)
        Else
            AnalyzeSlopeStabilityAutoSpecificFollowSurface(MyN, DS, tempUserCode, DR_Side, MyB, MySoils, SL, Windex, SLP, SF, TXT_Up, UserSoilCase1, UseCustomLineMode, Xground, Zground, UseSlopeCodeB, y3Dmin, y3Dmax, MyFRM, MyScratch, OptRecordScratch, P3, PerpSurfTemp, BestPerpSurf, -1)
        End If

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Set Slope Stability Analysis Results
        Call SetSlopeStabilityResultsForDS(DS, MyN, SL, SF)
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

    End Sub
    End Class
End Module
End Namespace
