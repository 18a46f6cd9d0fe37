' Builds the staged analysis for a circular excavation wall from the FRM_Wizard form's controls by
' writing pressure options, excavation surfaces, support activation, water levels, liner elements
' and ring walers into a DesignSection and its StageHolder. WizardStagesCircularWithLiners drives
' the process. It first creates the stages and their ground surfaces, then switches supports on
' stage by stage and runs a calculation for each stage with an active support. It then sets water
' levels per stage and builds one liner element per support, reading each support's activation
' flags before the supports are cleared or turned into ring walers. Wizard_GenerateLinerSection
' supplies the liner wall-section index that the liner elements and their per-stage properties
' refer to.
Namespace DEEPEX2014
Partial Public Class FRM_Wizard
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies the top and bottom triangle heights and the excavation height from the text boxes
    ''' into stage N of wall iW, and switches on the H definition for the trapezoidal pressure. MyN
    ''' and iW are only read. CDbl throws if a box holds non-numeric text.
    ''' </summary>
    Private Sub SetCustomTrapezoidalParametersAllWallsForStage(ByRef DS As DesignSection, ByRef MyN As Integer, ByRef iW As Integer)
        Dim N As Integer = MyN
        Dim Htri As Double = CDbl(TXT_HtriTOP.Text)
        Dim HtriBot As Double = CDbl(TXT_HtriBOT.Text)
        Dim H1 As Double = Me.TXT_mHexc.Text
        DS.Staging(iW).S(N).Drive_Ka_Htri = Htri
        DS.Staging(iW).S(N).Drive_Ka_HtriBot = HtriBot
        DS.Staging(iW).S(N).Drive_KaTrap_UseHdefinition = True
        DS.Staging(iW).S(N).Drive_TwoStep_RM1 = H1

    End Sub
    ''' <summary>
    ''' Maps the cantilever pressure choice to a driving pressure method code and its extra factors.
    ''' An index outside 0 to 4, such as -1 when nothing is selected, leaves the stage unchanged.
    ''' </summary>
    Private Sub SetDrivingPressuresForNoSupportCase(ByRef ST As Stage)
        Select Case CBX_CantileverPressures.SelectedIndex
            Case 0 ' Monogram Rankine
                ST.Drive_PressureMethod = 0
            Case 1 ' Modified Rankine Ka * Amplifier
                ST.Drive_PressureMethod = 9
                ST.Drive_Ka_Mult = 1.5
            Case 2 'Modified Rankine Ka + ko(0.5)
                ST.Drive_PressureMethod = 8
                ST.Drive_KaKoRat = 0.5
            Case 3 'Cough Method
                ST.Drive_PressureMethod = 1
            Case 4 ' Use MSE as an input load using Pa fluid options
                ST.Drive_PressureMethod = ProblemType_MSE_PrecastPanels
                ST.Drive_FluidPressureMode = 0
                ST.mDriveFluid_AboveGWT = TXT_mAboveGWT.Text
                ST.mDriveFluid_GWT = TXT_mBelowGWT.Text
        End Select

    End Sub
    ''' <summary>
    ''' Both loops use inclusive upper bounds, so the values returned by GetNumberOfWalls and
    ''' GetNumberOfStages serve as last indices. Every stage of every wall gets the same resisting
    ''' settings.
    ''' </summary>
    Private Sub SetResistingPressureOptionsForDS(ByRef DS As DesignSection)
        Dim M As Integer = DS.GetNumberOfWalls
        For J As Integer = 0 To M
            Dim N As Integer = DS.GetNumberOfStages
            For I As Integer = 0 To N
                SetResistingPressureOptionsForStage(DS.Staging(J).S(I))
            Next
        Next
    End Sub
    ''' <summary>
    ''' Maps the resisting pressure choice to a method code. Free earth support also reads the
    ''' passive divisor from TXT_FS_PASS, and Slope Rankine copies the passive slope settings from
    ''' STuser.
    ''' </summary>
    Private Sub SetResistingPressureOptionsForStage(ByRef ST As Stage)
        Select Case CBX_ResistingPressures.SelectedIndex
            Case 0  ' Rankine

                ST.Resist_PressureMethod = 1
            Case 1  ' Free Earth Support Point
                ST.Resist_PressureMethod = 3
                ST.Resist_KpDIV = CDbl(TXT_FS_PASS.Text)
            Case 2  'Monogram Coulomb
                ST.Resist_PressureMethod = 0

            Case 3 ' Slope Rankine
                ST.Resist_PressureMethod = 5
                ST.RES_PassiveSlopeSettings = STuser.RES_PassiveSlopeSettings
        End Select
        ' The passive cap is applied whatever method was chosen, including when no case matched.
        ST.UseMaxPassivePressure = CHK_PassMax.Checked
        ST.PassiveMaxPressure = TXT_PassiveMax.Text

    End Sub
    ''' <summary>
    ''' Stage layout for a supported wall: an optional zero-level stage, then for each support an
    ''' excavation stage followed by an installation stage at the same surface, then a final
    ''' excavation stage to TXT_D. Stages are indexed from 0 to iCorbels.
    ''' </summary>
    Private Sub WizardStagesCircularWithLiners(ByRef FRM As FRM_Wizard, ByRef ST As StageHolder, ByRef INF As ProjectInformation,
                                               ByRef DS As DesignSection, ByRef UseConvB As Boolean, ByRef UseParatieB As Boolean, ByRef P3 As Project3D_Deep)
        Dim iCorr As Integer
        Dim iUnits As Integer
        Dim iFinal As Integer
        Dim ix As Integer
        Dim iCorbel As Integer
        Dim iWalerSection As Integer

        Dim iLast As Integer
        Dim Rc As Double
        Dim iTopLiner As Integer
        Dim iSpacing As Integer
        Dim Tdepth As Double
        Dim Xleft As Double
        Dim XRight As Double
        Dim yExc As Double
        Dim Xcent As Double ' center of the center
        Dim xLft As Double ' left end of center
        Dim XRt As Double
        Dim iCorbels As Integer
        Dim JCorbel As Integer
        Dim iDelMeth As Integer
        Dim B As Double ' corbel width
        Dim isBottomDrived As Boolean = False
        Dim H As Double
        Dim iOff As Integer
        Dim Angle As Double
        '
        Dim bUseConvWalls As Boolean = UseConvB
        Dim bUseSpringRings As Boolean = UseParatieB
        ' iDelMeth stays 0 if no item is selected. It is passed to the per-stage calculation
        ' further down.
        Select Case FRM.CBX_Classical.SelectedIndex
            Case 0
                iDelMeth = 6 ' 2 step Wabha with Htri
            Case 1
                iDelMeth = 3 ' Coulomb
            Case 2
                iDelMeth = 2 ' Coyle-Bartlett etc
        End Select
        DS.UseSprings = bUseSpringRings
        DS.UseConventional = bUseConvWalls
        Xleft = INF.Left
        XRight = INF.Right
        yExc = ST.MyWall.Top
        Xcent = ST.MyWall.X
        ' Xcent ends up at the wall's right face, X plus the section width. Left surfaces stop at
        ' xLft and right surfaces start at XRt, so no ground point lies inside the wall.
        Xcent = Xcent + P3.WallSections(ST.MyWall.MyWallIndex).GetSectionWidth()
        xLft = ST.MyWall.X
        XRt = Xcent
        Angle = FRM.TXT_Angle.Text
        Angle = Angle * Math.PI / 180

        isBottomDrived = True
        Dim iLiner As Integer = 0
        ' iLiner is the wall-section index later used for the liner position and the liner wall
        ' properties. It stays 0 when liners are not built.
        If FRM.CHK_ConstructLiners.Checked Then Wizard_GenerateLinerSection(FRM, P3.WallSections, iLiner, DS)

        Try
            Try
                ' Counts the supports. If Supports cannot be read, the count falls back to 0.
                iCorbels = DS.Supports.Count - 1 + 1
            Catch ex As Exception
                iCorbels = 0
            End Try

            If FRM.CHK_IncludeZeroLevel.Checked Then iCorbels = iCorbels + 1
            ' A supported wall needs two stages per support. Example: 2 supports with the zero
            ' level gives iCorbels = 2 + 1 + 2 = 5, so six stages, 0 to 5. iOff = 1 shifts the
            ' loop start at 227 past the first installation stage.
            If Not FRM.RB_Cantilever.Checked Then
                If isBottomDrived Then
                    iCorbels = iCorbels + (DS.Supports.Count - 1 + 1)
                    iOff = iOff + 1
                    isBottomDrived = True
                End If
            End If

            ST.S.Clear()
            ' Fills the holder with iCorbels + 1 default stages, each still uncalculated, so that
            ' every index touched below exists.
            For iCorr = 0 To iCorbels
                Dim TEMPstage As New Stage
                TEMPstage.SetDefaultStageMethods(DS, iCorr, 0)
                TEMPstage.Name = "Stage " & iCorr
                TEMPstage.IsCalculated = False
                TEMPstage.SlopeStabIsCalculated = False
                TEMPstage.CostIsCalculated = False
                TEMPstage.Multi_Fixed = True
                ST.S.Add(TEMPstage)
            Next
            iTopLiner = 0
            ' The zero-level stage is flat at yExc on both sides. iTopLiner then advances so that
            ' digging starts at the next stage.
            If FRM.CHK_IncludeZeroLevel.Checked Then
                ST.S.Item(iTopLiner).SurfaceL = New Dpoint() {New Dpoint(), New Dpoint()}
                ST.S.Item(iTopLiner).SurfaceR = New Dpoint() {New Dpoint(), New Dpoint()}
                ST.S.Item(iTopLiner).SurfaceL(0).X = INF.Left
                ST.S.Item(iTopLiner).SurfaceL(0).Y = yExc
                ST.S.Item(iTopLiner).SurfaceL(1).X = xLft
                ST.S.Item(iTopLiner).SurfaceL(1).Y = yExc

                ST.S.Item(iTopLiner).SurfaceR(0).X = XRt
                ST.S.Item(iTopLiner).SurfaceR(0).Y = yExc
                ST.S.Item(iTopLiner).SurfaceR(1).X = INF.Right
                ST.S.Item(iTopLiner).SurfaceR(1).Y = ST.S.Item(iTopLiner).SurfaceR(0).Y
                iTopLiner = iTopLiner + 1
            End If
            'For Cantis with Surcharge.. there needs to be a ground level..
            'created for the loads to hang off of

            Tdepth = FRM.TXT_CantD.Text
            ' Depth of the first excavation: TXT_CantD by default, the first row of DGR when
            ' levels come from the grid, or TXT_D for a cantilever, which takes precedence.
            If FRM.RB_SUP_EL2.Checked Then
                Tdepth = FRM.DGR.Item(1, 0).Value
            End If

            If FRM.RB_Cantilever.Checked Then
                Tdepth = FRM.TXT_D.Text
            End If
            ' Happens when no stage follows the top one, for example a cantilever with no
            ' supports. That single stage is dug to Tdepth on the left side only.
            If iCorbels = iTopLiner Then
                ReDim Preserve ST.S(iTopLiner).SurfaceL(1)
                ReDim Preserve ST.S(iTopLiner).SurfaceR(1)
                ST.S(iTopLiner).SurfaceL(0).X = INF.Left
                ST.S(iTopLiner).SurfaceL(0).Y = yExc - Tdepth
                ST.S(iTopLiner).SurfaceL(1).X = xLft
                ST.S(iTopLiner).SurfaceL(1).Y = ST.S(iTopLiner).SurfaceL(0).Y

                ST.S(iTopLiner).SurfaceR(0).X = XRt
                ST.S(iTopLiner).SurfaceR(0).Y = yExc
                ST.S(iTopLiner).SurfaceR(1).X = INF.Right
                ST.S(iTopLiner).SurfaceR(1).Y = ST.S(iTopLiner).SurfaceR(0).Y

            End If
            If FRM.RB_Cantilever.Checked Then

            Else
                ' Every stage from iTopLiner on is trimmed or grown to two surface points before
                ' its coordinates are set.
                If iCorbels > iTopLiner Then
                    For I As Integer = iTopLiner To iCorbels
                        ReDim Preserve ST.S(I).SurfaceR(1)
                        ReDim Preserve ST.S(I).SurfaceL(1)
                    Next
                    'FIRST STAGE TRIANGLE STAGE   \/
                    H = Tdepth
                    ST.S(iTopLiner).SurfaceL(0).X = INF.Left
                    ST.S(iTopLiner).SurfaceL(0).Y = yExc - H
                    ST.S(iTopLiner).SurfaceL(1).X = xLft
                    ST.S(iTopLiner).SurfaceL(1).Y = yExc - H
                    'THIS MEANS TRIANGLE IS FROM WC DOWN
                    ST.S(iTopLiner).SurfaceR(0).X = XRt
                    ST.S(iTopLiner).SurfaceR(0).Y = yExc
                    ST.S(iTopLiner).SurfaceR(1).X = INF.Right
                    ST.S(iTopLiner).SurfaceR(1).Y = ST.S(iTopLiner).SurfaceR(0).Y
                    iCorr = iTopLiner
                    ' The next stage copies the dug surface point by point. That copy is the stage
                    ' in which support 0 goes in.
                    If isBottomDrived Then

                        iFinal = ST.S(iCorr).SurfaceL.GetUpperBound(0)
                        iUnits = ST.S(iCorr).SurfaceR.GetUpperBound(0)
                        iCorr = iCorr + 1
                        ReDim Preserve ST.S(iCorr).SurfaceL(iFinal)
                        ReDim Preserve ST.S(iCorr).SurfaceR(iUnits)
                        iLast = iFinal
                        For ix = 0 To iLast
                            ST.S(iCorr).SurfaceL(ix).X = ST.S(iCorr - 1).SurfaceL(ix).X
                            ST.S(iCorr).SurfaceL(ix).Y = ST.S(iCorr - 1).SurfaceL(ix).Y
                        Next
                        iLast = iUnits
                        For ix = 0 To iLast
                            ST.S(iCorr).SurfaceR(ix).X = ST.S(iCorr - 1).SurfaceR(ix).X
                            ST.S(iCorr).SurfaceR(ix).Y = ST.S(iCorr - 1).SurfaceR(ix).Y
                        Next
                    End If

                    Dim nOn As Integer = 0
                    ' iCorr is also advanced inside the body, so each pass handles one dig stage
                    ' and its copy. Example: iTopLiner = 1, iOff = 1, iCorbels = 5. The pass at
                    ' iCorr = 3 digs to support 1's level, copies it to stage 4, and Next then
                    ' makes iCorr = 5, which ends the loop.
                    For iCorr = iTopLiner + 1 + iOff To iCorbels - 1
                        ST.S(iCorr).SurfaceL(0).X = INF.Left
                        ST.S(iCorr).SurfaceL(1).X = xLft

                        ST.S(iCorr).SurfaceR(1).Y = yExc
                        ST.S(iCorr).SurfaceR(0).X = XRt
                        ST.S(iCorr).SurfaceR(0).Y = yExc
                        ST.S(iCorr).SurfaceR(1).X = INF.Right
                        ST.S(iCorr).SurfaceR(1).Y = yExc

                        If iCorr > (iTopLiner + 1 + iOff) Then nOn = 0 Else nOn = 1
                        If Not isBottomDrived Then
                            JCorbel = iCorr - iTopLiner - 2 * iOff + nOn * iOff
                        Else
                            ' JCorbel starts at 0 and first becomes 1 here, because support 0's
                            ' level was already used through Tdepth.
                            JCorbel += 1
                        End If


                        ' The dig level is either h2 below the support elevation or the grid depth
                        ' for that support below yExc. If neither option is checked, the level
                        ' keeps its earlier value.
                        If FRM.RB_SUP_EL1.Checked Then
                            H = CDbl(FRM.TXT_h2.Text)
                            ST.S(iCorr).SurfaceL(0).Y = DS.Supports(JCorbel).Z - H
                        ElseIf FRM.RB_SUP_EL2.Checked Then
                            ST.S(iCorr).SurfaceL(0).Y = yExc - FRM.DGR.Item(1, JCorbel).Value
                        End If
                        ST.S(iCorr).SurfaceL(1).Y = ST.S(iCorr).SurfaceL(0).Y


                        If isBottomDrived Then

                            iFinal = ST.S(iCorr).SurfaceL.GetUpperBound(0)
                            iUnits = ST.S(iCorr).SurfaceR.GetUpperBound(0)
                            iCorr = iCorr + 1
                            ReDim Preserve ST.S(iCorr).SurfaceL(iFinal)
                            ReDim Preserve ST.S(iCorr).SurfaceR(iUnits)
                            iLast = iFinal
                            For ix = 0 To iLast
                                ST.S(iCorr).SurfaceL(ix).X = ST.S(iCorr - 1).SurfaceL(ix).X
                                ST.S(iCorr).SurfaceL(ix).Y = ST.S(iCorr - 1).SurfaceL(ix).Y

                            Next
                            iLast = iUnits
                            For ix = 0 To iLast
                                ST.S(iCorr).SurfaceR(ix).X = ST.S(iCorr - 1).SurfaceR(ix).X
                                ST.S(iCorr).SurfaceR(ix).Y = ST.S(iCorr - 1).SurfaceR(ix).Y

                            Next

                        End If
                    Next
                    'Bottom STAGE
                    iCorr = iCorbels
                    ' The last stage is dug to the full depth TXT_D. Its right surface is replaced
                    ' with a fresh two-point array at yExc.
                    ST.S(iCorr).SurfaceL(0).X = INF.Left
                    ST.S(iCorr).SurfaceL(0).Y = yExc - CDbl(FRM.TXT_D.Text)
                    ST.S(iCorr).SurfaceL(1).X = xLft
                    ST.S(iCorr).SurfaceL(1).Y = yExc - CDbl(FRM.TXT_D.Text)
                    ST.S(iCorr).SurfaceR = New Dpoint() {New Dpoint(), New Dpoint()}
                    ST.S(iCorr).SurfaceR(0).X = XRt
                    ST.S(iCorr).SurfaceR(0).Y = yExc
                    ST.S(iCorr).SurfaceR(1).X = INF.Right
                    ST.S(iCorr).SurfaceR(1).Y = yExc

                End If

                Try
                    ' If the first support has no activation array, or there are no supports,
                    ' execution jumps past the activation, the calculations and the water levels
                    ' set at 367.
                    iSpacing = DS.Supports(0).IsActive.GetUpperBound(0)
                Catch ex As Exception
                    iSpacing = -1
                    GoTo PASSWALERSSEC
                End Try

                ' Every support is first switched on in every stage. The loop then clears the
                ' early stages.
                If isBottomDrived Then
                    'iCorbels is highest stage of supports.. from 0
                    For iCorr = 0 To iCorbels
                        For iCorbel = 0 To DS.Supports.Count - 1
                            DS.Supports(iCorbel).IsActive(iCorr) = True
                        Next
                    Next

                    ' Support k stays inactive through stage iTopLiner + 2k. With iTopLiner = 1,
                    ' support 0 starts in stage 2 and support 1 in stage 4, matching the copied
                    ' installation stages. IsActive needs at least iCorbels + 1 entries.
                    For iCorbel = 0 To DS.Supports.Count - 1
                        For iCorr = iTopLiner + 2 * iCorbel To 0 Step -1
                            DS.Supports(iCorbel).IsActive(iCorr) = False
                        Next
                    Next

                Else

                    For iCorr = iTopLiner + 1 To iCorbels
                        For iCorbel = 0 To iCorr - 1 - iTopLiner
                            DS.Supports(iCorbel).IsActive(iCorr) = True
                        Next
                        For iCorbel = iCorr To iCorbels - 1 - iTopLiner
                            DS.Supports(iCorbel).IsActive(iCorr) = False
                        Next
                    Next

                End If


                ' Runs the calculation once for each stage that has at least one active support.
                ' An exception skips only that stage.
                For iCorr = 0 To iCorbels
                    Try
                        For iCorbel = 0 To DS.Supports.Count - 1
                            If DS.Supports(iCorbel).IsActive(iCorr) Then
                                DeepCommandCenters.Update_Calc_CommandNewDS(DS, iCorr, iDelMeth, True, 0, False, False, 0, 0)
                                Exit For
                            End If
                        Next
                    Catch ex As Exception

                    End Try

                Next

                '
PASSWALERSSEC:
            End If
            ST.Water.OptionDewaterOnBothSides = False
            DS.UseConventional = bUseConvWalls
            DS.UseSprings = bUseSpringRings
            ' Every stage gets the same groundwater settings. Type ends as 2 after the temporary
            ' 0.
            For iCorr = 0 To iCorbels
                ST.S(iCorr).Water.Zexc = FRM.TXT_GWT.Text
                ST.S(iCorr).Water.Mode = CBX_WaterMethod.SelectedIndex + 1

                ST.S(iCorr).Water.Type = 0
                ST.S(iCorr).Water.Dexc = 0
                ST.S(iCorr).Water.UseLining = False
                ST.S(iCorr).Water.UpdatePressures = True
                If bUseSpringRings Then
                    ST.S(iCorr).Water.Mode = CBX_WaterMethod.SelectedIndex + 1

                End If
                ST.S(iCorr).Water.Type = 2

            Next
            If FRM.RB_Cantilever.Checked Then
                For iCorr = 0 To iCorbels

                    ' Keeps the water inside the excavation at or below the dug level. Example:
                    ' left surface at -3 and Zexc at -1 give Z = -3.
                    ST.S(iCorr).Water.Z = Math.Min(ST.S(iCorr).SurfaceL(0).Y, ST.S(iCorr).Water.Zexc)

                Next
            Else
                ' Skipped when iSpacing is -1, that is, when the supports' activation array could
                ' not be read.
                If iSpacing >= 0 Then
                    For iCorr = 0 To iCorbels

                        ST.S(iCorr).Water.Z = Math.Min(ST.S(iCorr).SurfaceL(0).Y, ST.S(iCorr).Water.Zexc)

                    Next
                End If
            End If
        Catch ex As Exception
            ' The error is shown, and the liner, waler and cap beam steps still run.
            MsgBox(ex.ToString, , MyProgName & ":  WIZARD ERROR")
        End Try


        ' Liner elements are rebuilt from scratch on each run.
        DS.WallElements.Clear()
        If Not FRM.CHK_ConstructLiners.Checked Then GoTo PASSLINER
        If DS.Supports.Count = 0 Then
            GoTo PASSLINER
        End If
        Dim nWS As Integer
        nWS = DS.Supports.Count - 1
        'Add liner wall elements
        Dim mSTG As Integer
        Dim XLINER As Double
        Dim yLINERtop As Double
        Dim yLINERLeftBot As Double
        Dim myLINER As WallElement
        ' Places the liner one liner thickness to the left of the wall's X, against the excavated
        ' side.
        XLINER = ST.MyWall.X - P3.WallSections(iLiner).W

        For I As Integer = 0 To nWS
            myLINER = New WallElement
            DS.WallElements.Add(myLINER)

            mSTG = 0
            For J As Integer = 0 To DS.GetNumberOfStages

                If DS.Supports(I).IsActive(J) Then
                    mSTG = J
                    Exit For
                End If
            Next
            yLINERtop = ST.MyWall.Top
            yLINERLeftBot = ST.S(mSTG).SurfaceL(0).Y
            ' Each liner segment hangs from the bottom of the previous one, so the segments stack
            ' without gaps down to each support's dig level.
            If I > 0 Then yLINERtop = DS.WallElements(I - 1).Bottom
            DS.WallElements(I) = New WallElement("Liner" & I, 0, mSTG, DS, XLINER, yLINERtop, yLINERLeftBot)
            DS.WallElements(I).WallIndex = 0
            For J As Integer = 0 To DS.GetNumberOfStages
                DS.WallElements(I).WallProperty(J) = iLiner
            Next
            DS.WallElements(I).PositionOption = -1
            If FRM.CHK_LinerTensionGap.Checked Then
                DS.WallElements(I).IsSlave = True ' Liners FakeTensionBack
            End If

        Next
PASSLINER:
        If FRM.CHK_LinerTensionGap.Checked Then DS.OptionNoTension = True
        ' Supports are cleared only after the liners have read their IsActive flags. Clearing them
        ' earlier would leave every liner at stage 0.
        If FRM.CHK_CircularWalers.Checked = False Then
            DS.Supports.Clear()
        Else
            If DS.Supports.Count = 0 Then GoTo PASSRING

            ' iOff is reused as the ring mode: 1 for penetrated, 2 for fully circular.
            iOff = 1 ' Penetrated
            If FRM.CHK_RingFullyCircular.Checked Then

                iOff = 2 'The ring is fully circular
            End If
            Wizard_GenerateRingWalerSection(FRM, MOD_WaleBeams.WaleSupports, P3.WaleSections, iWalerSection, DS, iOff)
            ' A negative section index from the generator is clamped to 0 before every support is
            ' assigned to it.
            iWalerSection = Math.Max(iWalerSection, 0)
            For iCorbel = 0 To DS.Supports.Count - 1
                DS.Supports(iCorbel).Index = iWalerSection
                DS.Supports(iCorbel).Angle = 180
            Next
        End If
        'GENERATE CAP BEAM..for circular walers

PASSRING:
        If FRM.CHK_CreateCapBeam.Checked Then Wizard_GenerateRingCapBeam(FRM, DS, P3.WallSections)
    End Sub
    ''' <summary>
    ''' Returns in iLiner the index of a liner wall section whose thickness matches TXT_LinerThick,
    ''' and appends a new one when none matches. Because W is ByRef, the enlarged array reaches the
    ''' caller.
    ''' </summary>
    Private Sub Wizard_GenerateLinerSection(ByRef FRM As FRM_Wizard, ByRef W() As Wall, ByRef iLiner As Integer, ByRef DS As DesignSection)
        'W is a wallsection array...
        'Search if liner wallsection exists in current list.. return index if so...
        Dim iWall As Integer
        iLiner = -1
        Dim LinerThick As Double = CDbl(TXT_LinerThick.Text)
        Dim LB As Double = LinerThick
        Dim B As Double = LinerThick
        For iWall = 0 To W.GetUpperBound(0)
            If W(iWall).WallType = 4 Then
                ' Widths are compared after rounding to three decimals. Example: 0.3 matches
                ' 0.3000.
                If Math.Round(W(iWall).W, 3) = Math.Round(B, 3) Then
                    iLiner = iWall
                    Exit Sub
                End If
            End If
        Next

        Dim nW As Integer = W.GetUpperBound(0)
        nW = nW + 1
        ReDim Preserve W(nW)
        ' The new section starts as a copy of W(0), so W must hold at least one section.
        CopyWallSection(W(0), W(nW), False, False, False)
        W(nW).Name = "LINER " & LB & Project3D.GeneralInfo.UnitL
        W(nW).WallType = 4
        W(nW).WallTypeClassIndex = ProblemType_3D_ArbitaryPerimeter
        W(nW).W = LinerThick
        ' The thickness is divided by ConvDX, and the section is treated as a rectangle. Example:
        ' with ConvDX = 1, Bf = 1 and H = 0.3, A = 0.3 and Ixx = 0.3³/12 = 0.00225.
        W(nW).Diaphragm(0).H = LinerThick / Project3D.GeneralInfo.ConvDX
        W(nW).Diaphragm(0).A = W(nW).Diaphragm(0).Bf * W(nW).Diaphragm(0).H
        W(nW).Diaphragm(0).Ixx = (1 / 12.0) * W(nW).Diaphragm(0).Bf * W(nW).Diaphragm(0).H ^ 3
        ' Forces at least one top and one bottom reinforcement entry.
        W(nW).Diaphragm(0).RStop(0).N = Math.Max(W(nW).Diaphragm(0).RStop(0).N, 1)
        W(nW).Diaphragm(0).RSbot(0).N = Math.Max(W(nW).Diaphragm(0).RSbot(0).N, 1)
        PassMultipleDiaphragmProperties(W(nW))

        iLiner = nW
    End Sub

End Class
End Namespace
