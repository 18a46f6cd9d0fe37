' Searches for support elevations that give a design section a lower maximum wall bending moment
' than its current layout, then applies the result the user picks. A section with one support is
' tried at a series of depths. A section with several supports is tried for every combination of
' per-support elevation lists. Each trial reanalyzes a copy of the section. If the options ask for
' it, the trial is also passed through wall redesign, support redesign and costing, and it can be
' dropped when its maximum displacement exceeds a limit. ModelOptimizer holds the options and
' writes and reads them as delimited text and as XML. It also fills the shared sheet-pile and
' steel-beam lists before a run and clears them afterwards. In multi-threaded mode, worker threads
' pick up their work through the module fields OptDSThreader and iDSThreader, append kept results
' to resultMulti under a lock, and bump shared counters that the calling thread polls until every
' combination is done.
Imports System.Math
Imports DEEPEX2014.MOD_DesignSectionClass

Namespace DEEPEX2014
Public Module MOD_ModelOptimizer

    ''' <summary>
    ''' Index into OptDSThreader for the next worker thread. PerformMultiThreadIterations writes it
    ''' just before starting each thread, and CalculateForThread copies it into a local as its very
    ''' first step.
    ''' </summary>
    Public iDSThreader As Integer
    ''' <summary>
    ''' Running count of finished combinations across all worker threads. It is reset to 0 at the
    ''' start of PerformMultiThreadIterations and incremented through Interlocked in
    ''' CalculateForThread. CheckForThreadCalcsToFinish copies it onto the progress bar.
    ''' </summary>
    Public GlobalPBARvalue As Integer
    Public ModelOptimizeOptions As New ModelOptimizer
    ''' <summary>
    ''' Per-thread work packets for the current multi-threaded run. PerformMultiThreadIterations
    ''' replaces this with a fresh list on every run, and each worker indexes it with the value it
    ''' read from iDSThreader.
    ''' </summary>
    Public OptDSThreader As New List(Of DSmultiThreader)
    ''' <summary>
    ''' Collects the kept results from all worker threads. PerformMultiThreadIterations points it at
    ''' the run's own result list and returns it. Workers add to it only inside SyncLock on this
    ''' list, because several threads append at once.
    ''' </summary>
    Public resultMulti As New List(Of DesignSectionSummaryMultSupport)

    ''' <summary>
    ''' Holds the optimization options for one design section together with the routines that run
    ''' the support-elevation search, copy the options, and save and load them.
    ''' </summary>
    Public Class ModelOptimizer
        'NOTE!!! ATTENTION!!!!
        'If you change something here, you should do the equivalent changes in the public subs of the DEEPEX3D class: 
        ' MyWorkingObject.CurrentSection.ModelOptimizeOptions.Copy, MyWorkingObject.CurrentSection.ModelOptimizeOptions.Write...etc, XMLread etc...
        '-----------------------------------------------------------------------------------------'
        'A basic difference in the program is that Support elevations/inclinations/spacings are no longer optimized for ALL elevations/locations.
        'In this revision these values will be set by user. Only location access is allowed to the dialog
        Public Shared SheetPileList As New List(Of MOD_SheetPiles.SheetPile)
        ''' <summary>
        ''' These shared lists, together with SheetPileList above, are refilled by the three
        ''' UpdatePublic...List routines at the start of OptimizetModel and cleared at its end.
        ''' Outside a run they are normally empty.
        ''' </summary>
        Public Shared SteelBeamsForSoldierPileWalls As New List(Of MOD_SteelBeams.SteelBeam)
        Public Shared SteelBeamsForSecantPileWalls As New List(Of MOD_SteelBeams.SteelBeam)
        Public Shared SteelBeamsForStrutsAndRakers As New List(Of MOD_SteelBeams.SteelBeam)
        Public timepast2 As Double
        Public timepast As Double

        '1.OPTIMIZES section model: SUPPORT ELEVATIONS FOR ONE, TWO, THREE OR FOUR (OR N) SUPPORTS
        Public OptionControlDisplacements As Boolean
        ''' <summary>
        ''' When OptionControlDisplacements is on, a trial is kept only if its DXmax is less than or
        ''' equal to this value. When the value is nonzero, the summary strings also append the
        ''' trial's dx.
        ''' </summary>
        Public LimitDxMax As Double 'For control of displacements in a given stage. Only relevant when option is checked
        Public DepthMinOneSP As Double, DepthMaxOneSP As Double 'depth range for I support search. It is relativer to top of wall
        ''' <summary>
        ''' Elevation step for the multi-support search lists built in
        ''' SetSupportElevationSearchLists. A value of 0 is replaced by GenerateListOfElevations
        ''' with 1 or 0.5, depending on the unit system. Because it is passed ByRef, that
        ''' replacement is stored back into this field.
        ''' </summary>
        Public DepthStep As Double
        ''' <summary>
        ''' One entry per support whose elevation is varied. Entries whose SupportIndex falls
        ''' outside 0 to Supports.Count-1 produce no elevation list and are left out of iSUP and of
        ''' the per-stage support lists.
        ''' </summary>
        Public SupportVariations As New List(Of SupportOptimizeVariation)


        '2. OPTIMIZES Reinforcements in first stage and performs same reinforcements for other stages
        Public MultiThread As Boolean
        Public BatchSize As Integer 'Maximum number of combinations per batch
        ''' <summary>
        ''' The worker count is Min(Environment.ProcessorCount, Max(4, MaxThreads)), so a value
        ''' below 4 counts as 4. For example, on 8 processors: MaxThreads 32 gives 8 threads, and
        ''' MaxThreads 2 gives 4.
        ''' </summary>
        Public MaxThreads As Integer = 32

        ''' <summary>
        ''' Holds PileSpacing_Default or PileSpacing_WithinLimits. The minimum, maximum and step
        ''' below are filled in by SetSuggestedDefaultSpacings.
        ''' </summary>
        Public PileSpacingType As Integer
        Public Const PileSpacing_Default As Integer = 0 'actual spacing will be copied from User input
        Public Const PileSpacing_WithinLimits As Integer = 1
        ''' <summary>
        ''' SetSuggestedDefaultSpacings treats a minimum of exactly 0 as unset and then refills the
        ''' minimum, maximum and step together.
        ''' </summary>
        Public PileSpacingMin As Double
        Public PileSpacingMax As Double
        Public PileSpacingStep As Double

        ''' <summary>
        ''' ReturnPrefferedWallSizeArray returns Nothing for WallDiameter_Default. For
        ''' WallDiameter_WithinLimits it returns a copy of the size list that matches the wall type.
        ''' </summary>
        Public WallDiameterSizeType As Integer
        Public Const WallDiameter_Default As Integer = 0 'use typical values for metric (m) or imperial (ft) units
        Public Const WallDiameter_WithinLimits As Integer = 1 'user specifies them
        ''' <summary>
        ''' Candidate size lists per wall type. ReturnPrefferedWallSizeArray maps wall type 0 to
        ''' WallSize_SP_HOLE, types 2 and 3 to WallSize_SECANT, and type 4 to WallSize_DIAPHRAGM.
        ''' ModifyUnits scales all four lists by U.L.
        ''' </summary>
        Public WallSize_SP_HOLE As New List(Of Double)
        Public WallSize_SP_RC_DRILLED As New List(Of Double)
        Public WallSize_SECANT As New List(Of Double)
        ''' <summary>
        ''' Set together with the secant size list in SetSuggestedDefaultSpacings. Under ResetAll
        ''' False it is rewritten only when that list is empty.
        ''' </summary>
        Public WallSize_SecantOverlap As Double
        Public WallSize_DIAPHRAGM As New List(Of Double)


        ''' <summary>
        ''' Any value above OptWallMode_None makes each trial run wall redesign, support redesign
        ''' and recosting before it is summarized, and stores the redesigned wall, tiebacks and
        ''' struts in the summary.
        ''' </summary>
        Public OptimizeWallMode As Integer
        Public Const OptWallMode_None As Integer = 0
        Public Const OptWallMode_Optimize As Integer = 1

        ''' <summary>
        ''' Leaves every option at its type default, with no size lists or variations. Callers that
        ''' need usable values construct with ProjectInformation, or load through FromString or
        ''' ReadXML.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Fills the displacement limit, depth search, spacings and size lists from the project's
        ''' unit system through SetDefault.
        ''' </summary>
        Public Sub New(ByRef MyI As ProjectInformation)
            SetDefault(MyI)
        End Sub

        ''' <summary>
        ''' Assigns a brand-new ModelOptimizer to the caller's variable through ByRef, so whatever
        ''' object M2 pointed to before is not modified. Size lists are appended element by element
        ''' and variations are cloned, so the copy shares no list with this instance. MultiThread,
        ''' BatchSize and PileSpacingStep are not assigned here, so the copy keeps their defaults.
        ''' </summary>
        Public Sub Copy(ByRef M2 As ModelOptimizer)
            M2 = New ModelOptimizer
            M2.OptionControlDisplacements = OptionControlDisplacements
            M2.LimitDxMax = LimitDxMax
            M2.DepthMaxOneSP = DepthMaxOneSP
            M2.DepthMinOneSP = DepthMinOneSP
            M2.DepthStep = DepthStep
            M2.MaxThreads = MaxThreads

            M2.PileSpacingType = PileSpacingType
            M2.PileSpacingMin = PileSpacingMin
            M2.PileSpacingMax = PileSpacingMax

            M2.WallDiameterSizeType = WallDiameterSizeType
            M2.WallSize_SP_HOLE.AddRange(WallSize_SP_HOLE)
            M2.WallSize_SP_RC_DRILLED.AddRange(WallSize_SP_RC_DRILLED)
            M2.WallSize_DIAPHRAGM.AddRange(WallSize_DIAPHRAGM)
            M2.WallSize_SECANT.AddRange(WallSize_SECANT)
            M2.WallSize_SecantOverlap = WallSize_SecantOverlap

            M2.OptimizeWallMode = OptimizeWallMode

            CopySupportVariations(M2)
        End Sub

        ''' <summary>
        ''' Clearing first means repeated copies into the same target do not accumulate entries.
        ''' Cloning each entry keeps later edits on either side independent.
        ''' </summary>
        Public Sub CopySupportVariations(ByRef M2 As ModelOptimizer)
            M2.SupportVariations.Clear()
            For Each S As SupportOptimizeVariation In SupportVariations
                M2.SupportVariations.Add(S.Clone)
            Next
        End Sub

        ''' <summary>
        ''' Picks the displacement limit and the single-support depth range by unit system, empties
        ''' the variation list, and resets every spacing and size list through
        ''' SetSuggestedDefaultSpacings with ResetAll set.
        ''' </summary>
        Public Sub SetDefault(ByRef MyI As ProjectInformation)
            OptionControlDisplacements = False
            If MyI.UnitSystem = 1 Then
                LimitDxMax = 1.5
                DepthMaxOneSP = 14 'maximum depth below mudline. This has to correspond to the length of project  
                DepthMinOneSP = 2.0
                DepthStep = 2
            Else
                ' The limit is one twentieth of MyI.ConvLD, rounded to MyI.RoundDX decimals.
                LimitDxMax = Math.Round(MyI.ConvLD / 20, MyI.RoundDX)
                ' Works out to maximum 4.5, minimum 0.5 and step 0.5. Stepping from minimum to
                ' maximum then gives 0.5, 1.0, and so on up to 4.5, which is nine depths.
                DepthMaxOneSP = 5 - 0.5
                DepthMinOneSP = 1.0 - 0.5
                DepthStep = 0.5
            End If

            ' After a reset no support is varied until the user adds variations.
            SupportVariations.Clear()

            ' ResetAll True overwrites the pile spacings and size lists even if they already hold
            ' values.
            SetSuggestedDefaultSpacings(MyI, True)

        End Sub

        ''' <summary>
        ''' Produces the delimited text read back by FromString. The first line holds the five
        ''' scalar options separated by DIVS, the second line holds the variation count, and then
        ''' one line per variation holds UseElevation, TOPZ and BOTZ. For example, UnitSystem 1
        ''' defaults with DIVS ";" and no variations give "False;1.5;14;2;2" followed by "0".
        ''' SupportIndex, spacings, angles, size lists and the thread options are not part of this
        ''' form.
        ''' </summary>
        Public Function ToString(ByRef MyVER As Double, ByRef DIVS As String) As String
            Dim str As String = ""
            str = OptionControlDisplacements & DIVS & LimitDxMax & DIVS & DepthMaxOneSP & DIVS & DepthMinOneSP & DIVS & DepthStep & vbNewLine
            ' The count line tells FromString how many variation lines follow.
            str += SupportVariations.Count & vbNewLine
            If SupportVariations.Count > 0 Then
                For n = 0 To SupportVariations.Count - 1
                    str += SupportVariations(n).UseElevation & DIVS & SupportVariations(n).TOPZ & DIVS & SupportVariations(n).BOTZ & vbNewLine
                Next
            End If

            Return str
        End Function
        ''' <summary>
        ''' Reads fields in exactly the order ToString writes them, with DIVS between fields and
        ''' vbNewLine closing each line. Any change to one side must be matched on the other.
        ''' Convert.ToBoolean and CDbl throw on text that does not parse.
        ''' </summary>
        Public Sub FromString(ByRef s As String, ByRef n As Integer, DIVS As String, MyVER As Double, ByRef MyI As ProjectInformation)
            Dim oval As String

            oval = GetTextToCharNew(s, n, DIVS)
            OptionControlDisplacements = Convert.ToBoolean(oval)
            LimitDxMax = CDbl(GetTextToCharNew(s, n, DIVS))
            DepthMaxOneSP = CDbl(GetTextToCharNew(s, n, DIVS))
            DepthMinOneSP = CDbl(GetTextToCharNew(s, n, DIVS))
            DepthStep = CDbl(GetTextToCharNew(s, n, vbNewLine))
            ' A count of 0 or less leaves the variation list empty after the Clear.
            Dim c As Integer = CInt(GetTextToCharNew(s, n, vbNewLine))
            SupportVariations.Clear()
            If c > 0 Then
                For i = 0 To c - 1
                    ' The text form carries no SupportIndex or spacings, so each variation read
                    ' here keeps SupportIndex -1. ResetSpacingsIfZero then fills in its spacing
                    ' defaults.
                    Dim sp As New MOD_ModelOptimizer.SupportOptimizeVariation
                    sp.UseElevation = Convert.ToBoolean(GetTextToCharNew(s, n, DIVS))
                    sp.TOPZ = CDbl(GetTextToCharNew(s, n, DIVS))
                    sp.BOTZ = CDbl(GetTextToCharNew(s, n, vbNewLine))
                    sp.ResetSpacingsIfZero(MyI)
                    SupportVariations.Add(sp)
                Next
            End If


        End Sub

        ''' <summary>
        ''' Converts stored lengths between unit systems. Displacement uses U.Dx, and depths and the
        ''' four size lists use U.L. Only the four scalar values are rounded, and only when DoRound
        ''' is set, using U.rDx and U.rL decimals.
        ''' </summary>
        Public Sub ModifyUnits(ByRef U As UnitConversion, DoRound As Boolean)
            LimitDxMax *= U.Dx
            DepthMaxOneSP *= U.L
            DepthMinOneSP *= U.L
            DepthStep *= U.L

            ListMultiplyByVal(WallSize_SP_HOLE, U.L)
            ListMultiplyByVal(WallSize_DIAPHRAGM, U.L)
            ListMultiplyByVal(WallSize_SECANT, U.L)
            ListMultiplyByVal(WallSize_SP_RC_DRILLED, U.L)


            If DoRound Then
                LimitDxMax = Math.Round(LimitDxMax, U.rDx)
                DepthMaxOneSP = Math.Round(DepthMaxOneSP, U.rL)
                DepthMinOneSP = Math.Round(DepthMinOneSP, U.rL)
                DepthStep = Math.Round(DepthStep, U.rL)
            End If

        End Sub

        ''' <summary>
        ''' Finds a section of wall type 1 used by the design section and fills SheetPileList from
        ''' it. It first checks the wall sections of the section's walls. If none matches, it checks
        ''' every stage's wall property of every wall element. If nothing is found, the list stays
        ''' empty after the Clear.
        ''' </summary>
        Public Shared Sub UpdatePublicSheetPileSectionList(ByRef DS As DesignSection, ByRef P3 As Project3D_Deep)
            SheetPileList.Clear()
            Dim FoundSHEET As Boolean = False
            Dim iSec As Integer = -1
            For k As Integer = 0 To DS.GetNumberOfWalls()
                If DS.GetWallSection(k, P3).WallType = 1 Then : FoundSHEET = True : iSec = DS.MyWall(k).MyWallIndex : Exit For
                End If
            Next
            If FoundSHEET = False Then
                For Each w As MOD_WallElements.WallElement In DS.WallElements
                    For j = 0 To DS.GetNumberOfStages
                        Dim sec As Integer = w.WallProperty(j)
                        ' Clamps the stage's section index into the bounds of P3.WallSections. For
                        ' example, -1 becomes 0, and 7 with an upper bound of 4 becomes 4, so the
                        ' lookup cannot go past either end.
                        sec = Min(sec, P3.WallSections.GetUpperBound(0)) : sec = Max(sec, 0)
                        If P3.WallSections(sec).WallType = 1 Then : FoundSHEET = True : iSec = sec : Exit For
                        End If
                    Next
                Next
            End If
            ' The list is built from the matching section's Sheet, using the redesign option
            ' WL_SH_KeepSameMan.
            If FoundSHEET Then _
                SheetPileList = ReturnListOfSheetpiles(P3.WallSections(iSec).Sheet, DS.DEEP_RED.WL_SH_KeepSameMan, DS.ProjectInfo, -1)
        End Sub
        ''' <summary>
        ''' Finds a wall section of type 5, or of type 2 or 3 without reinforcement, and fills
        ''' SteelBeamsForSecantPileWalls from that section's Beam. The search order and the clamping
        ''' of indexes match the sheet-pile routine.
        ''' </summary>
        Public Shared Sub UpdatePublicSecantPileSectionList(ByRef DS As DesignSection, ByRef P3 As Project3D_Deep)
            SteelBeamsForSecantPileWalls.Clear()
            Dim FoundSECANT As Boolean = False
            Dim iSec As Integer = -1
            For k As Integer = 0 To DS.GetNumberOfWalls 'IMPORTANT!!!, we only check the first section, because secatt wall must be continuous
                Dim ww = DS.GetWallSection(k, P3)
                Select Case ww.WallType
                    Case 2, 3
                        If ww.UseReinforcement = False Then : FoundSECANT = True : iSec = DS.MyWall(k).MyWallIndex : Exit For
                        End If
                    Case 5 : FoundSECANT = True : iSec = DS.MyWall(k).MyWallIndex : Exit For
                End Select
            Next
            If FoundSECANT = False Then
                For Each w As MOD_WallElements.WallElement In DS.WallElements
                    For j = 0 To DS.GetNumberOfStages
                        Dim sec As Integer = w.WallProperty(j)
                        sec = Min(sec, P3.WallSections.GetUpperBound(0)) : sec = Max(sec, 0)
                        Select Case P3.WallSections(sec).WallType
                            Case 2, 3
                                If P3.WallSections(sec).UseReinforcement = False Then : FoundSECANT = True : iSec = sec : Exit For
                                End If
                            Case 5 : FoundSECANT = True : iSec = sec : Exit For
                        End Select
                    Next
                Next
            End If
            ' WL_SP_KeepWithinLimits is passed for both of the two leading flags. The D-plus and
            ' D-minus limits come from the section's redesign options.
            If FoundSECANT Then _
                SteelBeamsForSecantPileWalls = ReturnListOfSteelBeams(P3.WallSections(iSec).Beam, DS.DEEP_RED.WL_SP_KeepWithinLimits, DS.DEEP_RED.WL_SP_KeepWithinLimits,
                    DS.DEEP_RED.WL_SP_Dplus, DS.DEEP_RED.WL_SP_Dminus, DS.ProjectInfo.UnitSystem, DS.ProjectInfo, DS.SizeStandard, Nothing, -1)
        End Sub
        ''' <summary>
        ''' Finds a wall section of type 0 without reinforcement and fills
        ''' SteelBeamsForSoldierPileWalls from its Beam. The two-pass search matches the secant
        ''' routine.
        ''' </summary>
        Public Shared Sub UpdatePublicSoldierPileSectionlist(ByRef DS As DesignSection, ByRef P3 As Project3D_Deep)
            SteelBeamsForSoldierPileWalls.Clear()
            Dim FoundSOLDIER As Boolean = False
            Dim iSec As Integer = -1
            For k As Integer = 0 To DS.GetNumberOfWalls
                Dim ww = DS.GetWallSection(k, P3)
                Select Case ww.WallType
                    Case 0
                        If ww.UseReinforcement = False Then : FoundSOLDIER = True : iSec = DS.MyWall(k).MyWallIndex : Exit For
                        End If
                End Select
            Next
            If FoundSOLDIER = False Then
                For Each w As MOD_WallElements.WallElement In DS.WallElements
                    For j = 0 To DS.GetNumberOfStages
                        Dim sec As Integer = w.WallProperty(j)
                        sec = Min(sec, P3.WallSections.GetUpperBound(0)) : sec = Max(sec, 0)
                        Select Case P3.WallSections(sec).WallType
                            Case 0
                                If P3.WallSections(sec).UseReinforcement = False Then : FoundSOLDIER = True : iSec = sec : Exit For
                                End If
                        End Select
                    Next
                Next
            End If
            If FoundSOLDIER Then _
                SteelBeamsForSoldierPileWalls = ReturnListOfSteelBeams(P3.WallSections(iSec).Beam, DS.DEEP_RED.WL_SP_KeepWithinLimits, DS.DEEP_RED.WL_SP_KeepWithinLimits,
                   DS.DEEP_RED.WL_SP_Dplus, DS.DEEP_RED.WL_SP_Dminus, DS.ProjectInfo.UnitSystem, DS.ProjectInfo, DS.SizeStandard, Nothing, -1)
        End Sub

        ''' <summary>
        ''' Entry point for one design section. It returns at once when there are no supports.
        ''' Otherwise it refreshes the shared pile and beam lists, runs the depth search when there
        ''' is exactly one support or the combination search when there are more, and empties the
        ''' shared lists again. The depth range and step arguments are used only in the one-support
        ''' case.
        ''' </summary>
        Public Sub OptimizetModel(ByRef DS As DesignSection,
                                ByRef DepthMinSP As Double, ByRef DepthMaxSP As Double, ByRef DELTA_SP As Double, ByRef DSindex As Integer,
                                ByRef TXT_Up As TextBox, ByRef TXT_Msg As TextBox,
                                ByRef PBAR As ProgressBar, ByRef PBARbase As Integer, ByRef MyFRM As FormMainNew,
                                ByRef OptShowMSG As Boolean, ByRef MyScratch As ScratchWriter,
                                ByRef P3 As Project3D_Deep)

            ' Both search paths read DS.Supports(0) or index into Supports, so an empty list is
            ' rejected here.
            If DS.Supports.Count = 0 Then Exit Sub

            UpdatePublicSheetPileSectionList(DS, P3)
            UpdatePublicSecantPileSectionList(DS, P3)
            UpdatePublicSoldierPileSectionlist(DS, P3)

            ' True only for exactly one support.
            If DS.Supports.Count - 1 = 0 Then
                OptimizeOneSupportModel(DS, DepthMinSP, DepthMaxSP, DELTA_SP, DSindex, TXT_Up, TXT_Msg, PBAR, PBARbase, MyFRM, OptShowMSG, MyScratch, P3)
            Else
                OptimizeMultSupportsModelGivenNumberOfSupports(DS, DSindex, TXT_Up, TXT_Msg, PBAR, PBARbase, MyFRM, OptShowMSG, MyScratch, P3)
            End If

            ' Clearing here means the shared lists hold section data only while a run is in
            ' progress.
            SheetPileList.Clear()
            SteelBeamsForSecantPileWalls.Clear()
            SteelBeamsForSoldierPileWalls.Clear()


        End Sub


        ''' <summary>
        ''' Runs the bending-moment depth search for a section with one support.
        ''' </summary>
        Public Sub OptimizeOneSupportModel(ByRef DS As DesignSection,
                             ByRef DepthMinSP As Double, ByRef DepthMaxSP As Double, ByRef DELTA_SP As Double, ByRef DSindex As Integer,
                             ByRef TXT_Up As TextBox, ByRef TXT_Msg As TextBox,
                             ByRef PBAR As ProgressBar, ByRef PBARbase As Integer, ByRef MyFRM As FormMainNew,
                             ByRef OptShowMSG As Boolean, ByRef MyScratch As ScratchWriter,
                             ByRef P3 As Project3D_Deep)

            OptimizeModelBendingMomentOneSupport(DS, DepthMinSP, DepthMaxSP, DELTA_SP, DSindex, TXT_Up, TXT_Msg, PBAR, PBARbase, MyFRM, OptShowMSG, MyScratch, P3)

        End Sub


        ''' <summary>
        ''' Moves the single support through the depths from DepthMinSP to DepthMaxSP. At each depth
        ''' it places the excavation DexcBelow under the support, analyzes a copy of the section,
        ''' and collects a summary. It then offers the user the summaries, preselecting the one
        ''' whose Mmax is lowest and strictly below the current one, and applies the chosen
        ''' elevation, redesigned items and support factors to DS before analyzing it again.
        ''' </summary>
        Public Sub OptimizeModelBendingMomentOneSupport(ByRef DS As DesignSection,
                            ByRef DepthMinSP As Double, ByRef DepthMaxSP As Double, ByRef DELTA_SP As Double, ByRef DSindex As Integer,
                            ByRef TXT_Up As TextBox, ByRef TXT_Msg As TextBox,
                            ByRef PBAR As ProgressBar, ByRef PBARbase As Integer, ByRef MyFRM As FormMainNew,
                             ByRef OptShowMSG As Boolean, ByRef MyScratch As ScratchWriter,
                             ByRef P3 As Project3D_Deep)
            Dim origElBelow As Double = DS.Supports(0).Z
            ' Starting from the section's current Mmax, a trial becomes the preselected best only
            ' when its moment is strictly lower than that value.
            Dim Mmax As Double = DS.Mmax
            Dim origEL As Double = origElBelow
            Dim Lw_JI_Temp As Boolean, This_wall As Integer
            Dim iBest As Integer = -1
            Dim MsgStr As String = Nothing


            ' Elevation the depths are measured from. It is the active wall top at stage 0 when
            ' ReturnActiveWallTop reports one through Lw_JI_Temp, and the wall's Top otherwise.
            Dim ExcTLeft As Double = DS.ReturnActiveWallTop(DS.MyWall(0), 0, This_wall, Lw_JI_Temp)
            If Lw_JI_Temp = False Then ExcTLeft = DS.MyWall(0).Top
            Dim DS2 As New DesignSection
            ' The excavation is placed this far below the trial support: 2 for unit systems 0 and
            ' 1, and 0.5 above that.
            Dim DexcBelow As Double = 2
            If DS.ProjectInfo.UnitSystem > 1 Then DexcBelow = 0.5
            Dim DS3ExcMax = DS.GetExcavationMax(0)

            Dim DELS As New List(Of DesignSectionSummaryOneSupport)
            Dim kk As Integer = 0
            Dim step_ls, myRange As Double
            ' The first pass only counts the depths that will be analyzed, to size the progress
            ' bar. A depth counts when the support elevation (top minus depth) less DexcBelow
            ' stays above DS3ExcMax. For example, with top 0, DexcBelow 2, depths 2 to 14 by 2 and
            ' DS3ExcMax -12, the excavations are -4, -6, -8, -10, -12 and so on. Only the first
            ' four are above -12, so kk is 4.
            For step_ls = DepthMinSP To DepthMaxSP Step DELTA_SP
                myRange = ExcTLeft - step_ls
                If myRange - DexcBelow > DS3ExcMax Then : kk += 1
                End If
            Next

            ' The bar runs from PBARbase to PBARbase plus the number of valid depths.
            If Not PBAR Is Nothing Then : PBAR.Maximum = kk + PBARbase : PBAR.Visible = True : PBAR.Value = PBARbase : End If
            ' Analyzes the original section first when it has no results yet, so copies of it
            ' carry computed data.
            If Not DS.IsCalculated Then : DeepCalculator.CalculateALLnew(P3, MyScratch, DS, TXT_Up, TXT_Msg, DSindex, PBAR, PBARbase, MyFRM, True, True, False) : End If

            ' The second pass repeats the same test as the counting pass, so exactly kk depths are
            ' analyzed.
            For step_ls = DepthMinSP To DepthMaxSP Step DELTA_SP
                myRange = ExcTLeft - step_ls
                If myRange - DexcBelow > DS3ExcMax Then

                    ' DS is copied into DS2 again at every depth, so each trial's changes to
                    ' support and excavation start from the original section and not from the
                    ' previous trial.
                    DS.Copy_DesignSection(DS2, True, True, True, True, True, True, True, True, True, True, False, False, True, P3)
                    DS.Copy_DrivingSideStatus(DS2)
                    If TXT_Up IsNot Nothing Then
                        TXT_Up.Text = "Analyze design section " & DS.Name & " with support at depth of " & Math.Round(step_ls, 3) & DS.ProjectInfo.UnitL & vbNewLine : TXT_Up.Refresh()
                    End If

                    ' Sets the support to myRange and lowers the excavation-side surfaces to
                    ' myRange minus DexcBelow in DS2 only.
                    AdjustModelOneSupportExcavationLevels(DS2, myRange, DexcBelow, P3)

                    DeepCalculator.CalculateALLnew(P3, MyScratch, DS2, TXT_Up, TXT_Msg, DSindex, PBAR, PBARbase, MyFRM, False, True, False)
                    ' Fills Mmax and Rmax on DS2, which the summary reads next.
                    DS2.SetMaxMinMomentsReactions(P3.WallSections)

                    Dim tempRES As New DesignSectionSummaryOneSupport
                    tempRES.Mmax = DS2.Mmax
                    tempRES.Rmax = DS2.Rmax
                    tempRES.ELsp = myRange
                    tempRES.Lwall = DS2.MyWall(0).L
                    ' Cost is read only when stage 0 reports it as calculated. It is taken from
                    ' the total of the last stage.
                    If DS2.Stages(0).CostIsCalculated Then : tempRES.MaxCost = DS2.Stages(DS2.GetNumberOfStages).Cost_S.C_Total
                    End If
                    tempRES.DXmax = DS2.GetMaxDX()

                    If OptimizeWallMode > OptWallMode_None Then
                        'Because in the optimization display, this should appear instantly without use of batch file
                        Dim RedELs As Boolean = True
                        Dim MinRedesignMode As Integer = 0
                        ' The redesigned wall is kept in the summary. The project's tiebacks and
                        ' struts are then copied into the summary, and support redesign works on
                        ' those copies rather than on P3's arrays.
                        tempRES.MyOptWall = RedesignWallNewSingleDS(0, DSindex, False, MinRedesignMode, DS2, False, MsgStr, P3, False, -1)
                        TiebackCopyArray(P3.Tiebacks, tempRES.MyTiebacks)
                        StrutArrayCopy(P3.Struts, tempRES.MyStruts)
                        Redesign_All_SupportsChangeSections(DS2, DS2.DEEP_RED, DSindex, MsgStr, P3, tempRES.MyTiebacks, tempRES.MyStruts, RedELs)
                        ' Records each support's Lfix, Lfree and Index after redesign, so the same
                        ' values can be written back with SetDSSupportFactorsFromTempRes if this
                        ' trial is chosen.
                        SetSupportFactorsLengths(tempRES, DS2)
                        If DS2.Stages(0).CostIsCalculated Then
                            If Not tempRES.MyOptWall Is Nothing Then
                                ' Recost happens only when a wall came back from redesign. It uses
                                ' the redesigned wall and the copied supports, replacing the cost
                                ' read earlier.
                                COST_PerformAllCalculationsForDesignSectionBase(DS2, P3.Soils, P3, tempRES.MyStruts, tempRES.MyTiebacks, tempRES.MyOptWall)
                                tempRES.MaxCost = DS2.Stages(DS2.GetNumberOfStages).Cost_S.C_Total
                            End If
                        End If
                    End If

                    ' With displacement control on and soil codes in use, a trial is kept only
                    ' when the first case of stage 0's code is a service case and DXmax is within
                    ' LimitDxMax. A non-service first case rejects every trial. Without codes,
                    ' only the DXmax check applies. With control off, every trial is kept.
                    If OptionControlDisplacements Then

                        If DS2.Stages(0).SoilCode_Use = True Or DS2.Stages(0).UseMultipleCodes Then
                            Dim SC As New General_SoilCode
                            Reset_SoilCode(SC)
                            DS2.Return_TempUserCode(0, 0, SC)
                            If SC.S(0).IsService Then
                                If tempRES.DXmax <= LimitDxMax Then
                                    DELS.Add(tempRES)
                                End If
                            End If
                        Else
                            If tempRES.DXmax <= LimitDxMax Then : DELS.Add(tempRES)
                            End If
                        End If
                    Else
                        DELS.Add(tempRES)
                    End If
                    ' When the bar has already reached Maximum it is wrapped back to Minimum
                    ' before the increment, so Value never exceeds Maximum. For example, Maximum
                    ' 10 and Value 10 go to Minimum 0 and then to 1.
                    If Not PBAR Is Nothing Then
                        If PBAR.Value = PBAR.Maximum Then : PBAR.Value = PBAR.Minimum
                        End If
                        PBAR.Value += 1 : PBAR.Refresh()
                    End If
                End If 'excavation level is high enough
            Next

            ' MSG gets one summary line per kept trial, in the order they were analyzed. iBest
            ' ends at the lowest moment among those below the original, and stays -1 when none is
            ' lower.
            Dim MSG() As String
            If DELS.Count > 0 Then ReDim MSG(DELS.Count - 1)
            For i = 0 To DELS.Count - 1
                If DELS(i).Mmax < Mmax Then : iBest = i : Mmax = DELS(i).Mmax
                End If
                MSG(i) = ReturnSummaryStringOneSupport(DELS(i), DS.ProjectInfo, P3.DEEP_COST(0))
            Next

            ' The dialog preselects iBest, and a nonnegative selection replaces it. When
            ' OptShowMSG is off, the preselected best is applied without asking.
            If OptShowMSG Then
                If iBest >= 0 Then
                    Dim FRMres As New FRM_OptimizeSlabsSelect(MSG, "Select which configuration you would like", "Design section optimization results", iBest)
                    If FRMres.MyVAL >= 0 Then : iBest = FRMres.MyVAL
                    End If
                Else : MsgBox("Initial configuration has smallest wall bending moments", MsgBoxStyle.OkOnly, "DeepEX Warning: Optimization results")

                End If
            End If
            ' Applies the chosen trial to DS itself. That means the support elevation and
            ' excavation, and, if a wall was redesigned, the wall section in P3, P3's tiebacks and
            ' struts, and the support factors, followed by stage rechecks. Then DS is analyzed
            ' again with the new layout.
            If iBest >= 0 Then
                'perform new analysis with best found EL
                If TXT_Up IsNot Nothing Then
                    TXT_Up.Text = "Analyze design section " & DS.Name & " with one support at  El. " & Math.Round(DELS(iBest).ELsp, 3) & DS.ProjectInfo.UnitL & vbNewLine : TXT_Up.Refresh()
                End If

                AdjustModelOneSupportExcavationLevels(DS, DELS(iBest).ELsp, DexcBelow, P3)
                If Not DELS(iBest).MyOptWall Is Nothing Then
                    ' Writes the redesigned wall into the project's wall section used by the
                    ' section's first wall.
                    CopyWallSection(DELS(iBest).MyOptWall, P3.WallSections(DS.MyWall(0).MyWallIndex), False, False, False)
                    TiebackCopyArray(DELS(iBest).MyTiebacks, P3.Tiebacks)
                    StrutArrayCopy(DELS(iBest).MyStruts, P3.Struts)
                    SetDSSupportFactorsFromTempRes(DELS(iBest), DS)
                    Recheck_Stages(DS.ProjectInfo, DS, P3)
                    Recheck_StagesAndItems(DS, 0, P3)
                End If

                DeepCalculator.CalculateALLnew(P3, MyScratch, DS, TXT_Up, TXT_Msg, DSindex, PBAR, PBARbase, MyFRM, False, True, False)
                DS2.SetMaxMinMomentsReactions(P3.WallSections)
            Else : 'stay with old el 
            End If

            If Not PBAR Is Nothing Then : PBAR.Visible = False
            End If

        End Sub

        ''' <summary>
        ''' Snapshots each support's Lfix, Lfree and Index in DS.Supports order into fresh lists.
        ''' The structure is passed ByRef, so the caller's copy receives the lists.
        ''' </summary>
        Public Sub SetSupportFactorsLengths(ByRef tempRES As DesignSectionSummaryOneSupport, ByRef DS As DesignSection)
            tempRES.Lfix = New List(Of Double)
            tempRES.Lfree = New List(Of Double)
            tempRES.SPindx = New List(Of Integer)
            For Each S0 In DS.Supports
                tempRES.Lfix.Add(S0.Lfix)
                tempRES.Lfree.Add(S0.Lfree)
                tempRES.SPindx.Add(S0.Index)
            Next
        End Sub

        ''' <summary>
        ''' Same snapshot as the one-support version, for the multi-support summary class.
        ''' </summary>
        Public Sub SetSupportFactorsLengths(ByRef tempRES As DesignSectionSummaryMultSupport, ByRef DS As DesignSection)
            tempRES.Lfix = New List(Of Double)
            tempRES.Lfree = New List(Of Double)
            tempRES.SPindx = New List(Of Integer)
            For Each S0 In DS.Supports
                tempRES.Lfix.Add(S0.Lfix)
                tempRES.Lfree.Add(S0.Lfree)
                tempRES.SPindx.Add(S0.Index)
            Next
        End Sub
        ''' <summary>
        ''' Writes the snapshot back by position. The lists must hold at least as many entries as
        ''' DS.Supports. That holds on both call paths because they run only when MyOptWall is set,
        ''' which is the branch that also called SetSupportFactorsLengths.
        ''' </summary>
        Public Sub SetDSSupportFactorsFromTempRes(ByRef tempRES As DesignSectionSummaryOneSupport, ByRef DS As DesignSection)
            Dim iC As Integer = -1
            For Each S0 In DS.Supports
                iC += 1
                S0.Lfix = tempRES.Lfix(iC)
                S0.Lfree = tempRES.Lfree(iC)
                S0.Index = tempRES.SPindx(iC)
            Next
        End Sub
        ''' <summary>
        ''' Positional write-back for the multi-support summary. It has the same requirement that
        ''' the lists were filled from a section with the same supports.
        ''' </summary>
        Public Sub SetDSSupportFactorsFromTempRes(ByRef tempRES As DesignSectionSummaryMultSupport, ByRef DS As DesignSection)
            Dim iC As Integer = -1
            For Each S0 In DS.Supports
                iC += 1
                S0.Lfix = tempRES.Lfix(iC)
                S0.Lfree = tempRES.Lfree(iC)
                S0.Index = tempRES.SPindx(iC)
            Next
        End Sub

        ''' <summary>
        ''' Builds one dialog line: support elevation, Mmax, wall length and reaction, each rounded
        ''' to the project's decimals. Cost is added only when positive, dx only when LimitDxMax is
        ''' nonzero, and a wall description only when redesign produced a wall.
        ''' </summary>
        Private Function ReturnSummaryStringOneSupport(ByRef R As DesignSectionSummaryOneSupport, ByRef MyI As ProjectInformation, ByRef DEEP_COST As COST) As String
            Dim str As String = "Support at El. " & Math.Round(R.ELsp, 3) & ", Mmax=" & Math.Round(R.Mmax, MyI.RoundM) & MyI.UnitM & "/" & MyI.UnitL &
                ", Wall Length= " & Math.Round(R.Lwall, 3) & MyI.UnitL &
                ", Support reaction = " & Math.Round(R.Rmax, MyI.RoundF) & MyI.UnitF & "/" & MyI.UnitL
            If R.MaxCost > 0 Then : str += ", Cost= " & Math.Round(R.MaxCost, 2) & DEEP_COST.CUR.DES
            End If
            If LimitDxMax <> 0 Then : str += ", dx= " & Math.Round(R.DXmax, MyI.RoundDX) & MyI.UnitD
            End If

            If Not R.MyOptWall Is Nothing Then
                str += RETURN_WallStringSTR(R.MyOptWall, ",", MyI.UnitSystem, MyI, Nothing, 0, True, Project3D)
            End If
            Return str
        End Function

        ''' <summary>
        ''' Sets the single support to ELsup and lowers the excavation-side surface to ELsup minus
        ''' ExcBelow. This applies in the support's first active stage and in the stage before it,
        ''' provided that stage index is above 0 and the new level is below the stage 0 ground
        ''' level. Later stages are left unchanged. For example, ELsup -4 and ExcBelow 2 give -6,
        ''' and a support first active in stage 2 moves stages 1 and 2.
        ''' </summary>
        Public Sub AdjustModelOneSupportExcavationLevels(ByRef DS As DesignSection, ByRef ELsup As Double, ByRef ExcBelow As Double, ByRef P3 As Project3D_Deep)

            Dim ExcEL As Double = ELsup - ExcBelow
            Dim iStrut As Integer = MOD_Supports.SupportGetFirstActiveStage(DS.Supports(0))

            Dim iExcLeft As Integer = iStrut
            Dim Ns As Integer = DS.GetNumberOfStages
            Dim Eltop As Double = DS.GetGroundLevel(0, 0)
            Dim ElL As Double, ElX As Double
            For IS0 = 0 To Ns
                ElL = DS.GetGroundLevel(0, IS0)
                ElX = DS.GetExcavationLevel(0, IS0)
                Select Case IS0
                    Case Is = iExcLeft - 1
                        If iExcLeft - 1 > 0 Then
                            ' The side passed is the negated driving side. Driving side 1
                            ' therefore adjusts the left surface, -1 adjusts the right, and 0
                            ' adjusts the left.
                            If ExcEL < Eltop Then : AdjustStageSurface(DS.Stages(IS0), ExcEL, 0 - DS.Stages(IS0).DR_Side)
                            End If
                        End If
                    Case Is = iExcLeft
                        If ExcEL < Eltop Then : AdjustStageSurface(DS.Stages(IS0), ExcEL, 0 - DS.Stages(IS0).DR_Side)
                        End If
                    Case Is > iExcLeft
                End Select
            Next
            DS.Supports(0).Z = ELsup
            ' Rechecks stages and items of wall 0 so the rest of the model follows the new
            ' surfaces and support elevation.
            Recheck_StagesAndItems(DS, 0, P3)

        End Sub



        ''' <summary>
        ''' Moves one stage surface to excEL. Side -1 or 0 acts on SurfaceL, side 1 on SurfaceR, and
        ''' any other value changes nothing. A level surface, or one for which
        ''' SingleStageSurfaceAlpha returns True, is passed to MoveSurfaceEL with the offset excEL
        ''' minus its first point's Y. For example, a level surface at -2 with excEL -6 gets an
        ''' offset of -4. Otherwise only the points at the reference height, compared to three
        ''' decimals, are set to excEL.
        ''' </summary>
        Public Sub AdjustStageSurface(ByRef ST As Stage, ByRef excEL As Double, ByRef MySide As Integer)
            Select Case MySide
                Case -1, 0
                    If CheckSurfaceIsLevel(ST.SurfaceL) Then
                        Dim EEL As Double = ST.SurfaceL(0).Y
                        MoveSurfaceEL(ST.SurfaceL, excEL - EEL)
                    Else
                        Dim alpha As Double
                        If SingleStageSurfaceAlpha(alpha, ST, True) Then
                            Dim EEL As Double = ST.SurfaceL(0).Y
                            MoveSurfaceEL(ST.SurfaceL, excEL - EEL)
                        Else
                            ' For a non-level left surface the reference is the last point's Y.
                            ' For example, Y values 0, -2, -2 with excEL -6 become 0, -6, -6.
                            Dim EEL As Double = ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y
                            For j3 = 0 To ST.SurfaceL.GetUpperBound(0)
                                If Math.Round(EEL, 3) = Math.Round(ST.SurfaceL(j3).Y, 3) Then : ST.SurfaceL(j3).Y = excEL
                                End If
                            Next
                        End If
                    End If
                Case 1
                    If CheckSurfaceIsLevel(ST.SurfaceR) Then
                        Dim EEL As Double = ST.SurfaceR(0).Y
                        MoveSurfaceEL(ST.SurfaceR, excEL - EEL)
                    Else
                        Dim alpha As Double
                        If SingleStageSurfaceAlpha(alpha, ST, False) Then
                            Dim EEL As Double = ST.SurfaceR(0).Y
                            MoveSurfaceEL(ST.SurfaceR, excEL - EEL)
                        Else
                            ' For a non-level right surface the reference is the first point's Y.
                            ' For example, Y values -2, -2, 0 with excEL -6 become -6, -6, 0.
                            Dim EEL As Double = ST.SurfaceR(0).Y
                            For j3 = 0 To ST.SurfaceR.GetUpperBound(0)
                                If Math.Round(EEL, 3) = Math.Round(ST.SurfaceR(j3).Y, 3) Then : ST.SurfaceR(j3).Y = excEL
                                End If
                            Next
                        End If
                    End If
            End Select
        End Sub

        Public Sub OptimizeMultipleSupportModel(ByRef DS As DesignSection)

        End Sub

        ''' <summary>
        ''' Builds every combination of the per-variation elevation lists and asks the user to
        ''' confirm the count. It then analyzes each combination, on one thread or several, and
        ''' sorts the kept results by Mmax. It offers them in a dialog and applies the chosen one to
        ''' DS, the project's walls, tiebacks and struts, and then reanalyzes DS.
        ''' </summary>
        Public Sub OptimizeMultSupportsModelGivenNumberOfSupports(ByRef DS As DesignSection, ByRef DSindex As Integer,
                                                                  ByRef TXT_Up As TextBox, ByRef TXT_Msg As TextBox,
                                                                  ByRef PBAR As ProgressBar, ByRef PBARbase As Integer, ByRef MyFRM As FormMainNew,
                          ByRef OptShowMSG As Boolean, ByRef MyScratch As ScratchWriter, ByRef P3 As Project3D_Deep)
            Dim ValSupStages() As ListOfListOfInt
            Dim ELsp As List(Of ListOfListOfDouble)
            Dim ValComb As List(Of ListOfListOfDouble)
            Dim iSUP As List(Of Integer)
            Dim LastSupport As Integer
            Dim DexcBelow As Double
            Dim DS2 As DesignSection
            Dim n As Integer
            Dim MSGt As String
            Dim MSG() As String
            Dim Bmax As Double
            Dim R As List(Of DesignSectionSummaryMultSupport)
            Dim s1, s2 As DateTime
            Dim delta1 As Double
            Dim OPTT As String


            'step 1: organize input data
            If DS.Supports.Count = 0 Then Exit Sub
            ' For each stage, the varied supports that first become active in it. This decides
            ' which stages get their excavation moved.
            ValSupStages = GenerateListOfSupportsToBeOptAllStages(DS) 'dimension is the same as DS
            ELsp = New List(Of ListOfListOfDouble)
            ' One elevation list per support variation, in SupportVariations order. Entries with
            ' an invalid support index give an empty list.
            ELsp = SetSupportElevationSearchLists(DS) 'there is no dimensional correlation between these dimensions

            ValComb = New List(Of ListOfListOfDouble)
            For i = 0 To ELsp.Count - 1
                ' Expands the Cartesian product one list at a time. ValComb is passed ByRef and
                ' replaced by each expansion. For example, lists -2, -3 and -6, -7, -8 give six
                ' combinations, from (-2, -6) through (-3, -8). An empty list leaves the product
                ' unchanged.
                AddCombinationsFromL2toL1(ValComb, ELsp(i).VAL)
            Next

            iSUP = New List(Of Integer)
            LastSupport = DS.Supports.Count - 1
            For j = 0 To SupportVariations.Count - 1
                ' Keeps the support indexes in SupportVariations order. AdjustModelForMultSupComb
                ' pairs iSUP(k) with value k of a combination.
                If Me.SupportVariations(j).SupportIndex >= 0 And Me.SupportVariations(j).SupportIndex <= LastSupport Then
                    iSUP.Add(Me.SupportVariations(j).SupportIndex)
                End If
            Next

            ' As in the one-support search, excavations are placed 2 below the supports for unit
            ' systems 0 and 1, and 0.5 below above that.
            DexcBelow = 2
            If DS.ProjectInfo.UnitSystem > 1 Then DexcBelow = 0.5

            DS2 = New DesignSection
            DS.Copy_DesignSection(DS2, True, True, True, True, True, True, True, True, True, True, False, False, True, P3)
            DS.Copy_DrivingSideStatus(DS2)

            n = ValComb.Count - 1

            'Part 2 Calculate initial name if DS was not already calculated
            If Not PBAR Is Nothing Then
                PBAR.Maximum = n + PBARbase : PBAR.Visible = True : PBAR.Value = PBARbase
            End If

            ' When the section still needs its base analysis, that analysis is timed and used to
            ' estimate the run. For example, 0.5 s and 40 combinations give (40 + 2) × 0.5 = 21 s.
            ' When it was already analyzed, MSGt stays Nothing and the estimate adds no text.
            If DS.IsCalculated = False Then
                s1 = Now() : DeepCalculator.CalculateALLnew(P3, MyScratch, DS, TXT_Up, TXT_Msg, DSindex, PBAR, PBARbase, MyFRM, True, True, False) : s2 = Now()
                delta1 = s2.Subtract(s1).TotalSeconds
                MSGt = " (" & Math.Round((ValComb.Count + 2) * delta1, 1) & " sec.)"
            End If
            OPTT = "We will be analyzing " & ValComb.Count & " combinations. This could take a while" & MSGt & "."
            OPTT += "Would you like to continue?"
            ' Any answer other than Yes leaves DS and the project untouched.
            If MsgBox(OPTT, MsgBoxStyle.YesNo, MyProgName & ":  Long calculation times") <> MsgBoxResult.Yes Then Return

            DS.SetMaxMinMomentsReactions(P3.WallSections)
            ' Baseline moment a result has to beat to be preselected.
            Bmax = DS.Mmax

            R = New List(Of DesignSectionSummaryMultSupport)

            If MultiThread Then
                'SECOND STEP, PERFORM BATCH PROCESSES / MULTI-THREADER
                'R is initialized by the multi Thread analysis process, or is filled directly by the program
                R.AddRange(PerformMultiThreadIterations(DS, DSindex, Nothing, Nothing, PBAR, PBARbase, Nothing, OptShowMSG, MyScratch, ValComb, iSUP, ValSupStages, DexcBelow, P3))
            Else
                R.AddRange(Me.PerformSingleThreadIterations(DS, DSindex, TXT_Up, TXT_Msg, PBAR, PBARbase, MyFRM, OptShowMSG, MyScratch, ValComb, iSUP, ValSupStages, DexcBelow, P3))

            End If
            Dim Nexcel As Integer = -1

            'FORTH STEP, Sort data by Mmax
            If R.Count > 1 Then
                For i = 0 To R.Count - 2
                    For j = i + 1 To R.Count - 1
                        If R(i).Mmax > R(j).Mmax Then
                            DesignSectionSummaryMultSupport.Swap(R(i), R(j))
                        End If
                    Next
                Next
            End If
            If R.Count > 0 Then ReDim MSG(R.Count - 1)
            For i = 0 To R.Count - 1
                ' R is already ascending, so Nexcel becomes 0 when the smallest moment beats the
                ' baseline and stays -1 otherwise.
                If R(i).Mmax < Bmax Then : Nexcel = i : Bmax = R(i).Mmax
                End If
                MSG(i) = ReturnSummaryStringMultSupport(R(i), DS.ProjectInfo, P3.DEEP_COST(0))
            Next

            'FIFTH STEP - SHOW RESULT OF ANALYSES
            If OptShowMSG Then
                ' With multi-threading the dialog is shown even when nothing beats the baseline.
                ' In that case it is given -1 as the preselection.
                If Nexcel >= 0 Or MultiThread Then
                    Dim FRMres As New FRM_OptimizeSlabsSelect(MSG, "Select which configuration you would like", "Design section optimization results", Nexcel)
                    If FRMres.MyVAL >= 0 Then : Nexcel = FRMres.MyVAL
                    End If
                Else
                    MsgBox("Initial configuration has smallest wall bending moments", MsgBoxStyle.OkOnly + MsgBoxStyle.ApplicationModal, "DeepEX Warning: Optimization results")

                End If
            End If
            If Nexcel >= 0 Then
                If TXT_Up IsNot Nothing Then
                    TXT_Up.Text = "Analyze design section " & DS.Name & " with " & ReturnSummaryStringMultSupport(R(Nexcel), DS.ProjectInfo, P3.DEEP_COST(0)) & DS.ProjectInfo.UnitL & vbNewLine : TXT_Up.Refresh()
                End If


                Dim v0 = New ListOfListOfDouble
                ' Copies the chosen elevations into a new wrapper, so AdjustModelForMultSupComb
                ' does not work on the summary's own list.
                v0.VAL.AddRange(R(Nexcel).ELsp)
                AdjustModelForMultSupComb(DS, v0, iSUP, DexcBelow, ValSupStages, P3)
                If Not R(Nexcel).MyOptWall Is Nothing Then
                    CopyWallSection(R(Nexcel).MyOptWall, P3.WallSections(DS.MyWall(0).MyWallIndex), False, False, False)

                    'update tiebacks array
                    TiebackCopyArray(R(Nexcel).MyTiebacks, P3.Tiebacks)

                    'update struts array
                    StrutArrayCopy(R(Nexcel).MyStruts, P3.Struts)

                    SetDSSupportFactorsFromTempRes(R(Nexcel), DS)
                    Recheck_Stages(DS.ProjectInfo, DS, P3)
                    Recheck_StagesAndItems(DS, 0, P3)
                End If


                ' Reanalyzes DS with the chosen layout and refreshes its moments and reactions for
                ' display.
                DeepCalculator.CalculateALLnew(P3, MyScratch, DS, TXT_Up, TXT_Msg, DSindex, PBAR, PBARbase, MyFRM, False, True, False)
                DS.SetMaxMinMomentsReactions(P3.WallSections)
            Else

                'stay with old el 
            End If

            If Not PBAR Is Nothing Then : PBAR.Visible = False
            End If

        End Sub

        ''' <summary>
        ''' Runs every combination on the calling thread through PerformSingleIteration and drops
        ''' those that return Nothing. It then reports the elapsed seconds in a message box. The
        ''' text boxes and progress bar passed in are therefore updated from the UI thread.
        ''' </summary>
        Public Function PerformSingleThreadIterations(ByRef DS As DesignSection, ByRef DSindex As Integer,
                                                      ByRef TXT_Up As TextBox, ByRef TXT_Msg As TextBox,
                                                      ByRef PBAR As ProgressBar, ByRef PBARbase As Integer, ByRef MyFRM As FormMainNew,
                                                      ByRef OptShowMSG As Boolean, ByRef MyScratch As ScratchWriter,
                                                      ByRef valCombs As List(Of ListOfListOfDouble), ByRef iSUP As List(Of Integer),
                                                      ByRef valSupStages() As ListOfListOfInt, ByRef DexcBelow As Double,
                                                      ByRef P3 As Project3D_Deep) As List(Of DesignSectionSummaryMultSupport)
            Dim s1 As DateTime = Now()
            Dim R As New List(Of DesignSectionSummaryMultSupport)
            Dim DS2 As New DesignSection
            ' Switches the scratch writer to ignore writes for the whole loop.
            If MyScratch IsNot Nothing Then MyScratch.IgnoreWrite = True
            Dim TotalTime
            For i = 0 To valCombs.Count - 1
                Dim res As DesignSectionSummaryMultSupport
                res = PerformSingleIteration(DS, DSindex, TXT_Up, TXT_Msg, PBAR, PBARbase, MyFRM, OptShowMSG, MyScratch, valCombs(i), iSUP, valSupStages, DexcBelow, P3)
                If res IsNot Nothing Then R.Add(res)
            Next
            TotalTime = Now().Subtract(s1).TotalSeconds
            MsgBox("Total calculation time: " & TotalTime & " sec", MsgBoxStyle.OkOnly)
            Return R
        End Function

        ''' <summary>
        ''' Analyzes one combination on a fresh copy of DS. It sets the varied supports and
        ''' excavations, analyzes, and fills a summary with moment, reaction, per-wall lengths, cost
        ''' and maximum displacement. It returns Nothing when displacement control rejects the
        ''' trial. Only the first value of the combination is shown in TXT_Up.
        ''' </summary>
        Public Function PerformSingleIteration(ByRef DS As DesignSection, ByRef DSindex As Integer,
                                               ByRef TXT_Up As TextBox, ByRef TXT_Msg As TextBox,
                                               ByRef PBAR As ProgressBar, ByRef PBARbase As Integer, ByRef MyFRM As FormMainNew,
                                               ByRef OptShowMSG As Boolean, ByRef MyScratch As ScratchWriter,
                                               ByRef valComb As ListOfListOfDouble, ByRef iSUP As List(Of Integer),
                                               ByRef valSupStages() As ListOfListOfInt, ByRef DexcBelow As Double,
                                               ByRef P3 As Project3D_Deep) As DesignSectionSummaryMultSupport
            If MyScratch IsNot Nothing Then MyScratch.IgnoreWrite = True
            If TXT_Up IsNot Nothing Then
                TXT_Up.Text = "Analyze design section " & DS.Name & " with supports at depth of " & Math.Round(valComb.VAL(0), 3) & DS.ProjectInfo.UnitL & vbNewLine : TXT_Up.Refresh()
            End If
            Dim DS2 As New DesignSection
            DS.Copy_DesignSection(DS2, True, True, True, True, True, True, True, True, True, True, False, False, True, P3)
            DS.Copy_DrivingSideStatus(DS2)
            AdjustModelForMultSupComb(DS2, valComb, iSUP, DexcBelow, valSupStages, P3)
            DeepCalculator.CalculateALLnew(P3, MyScratch, DS2, TXT_Up, TXT_Msg, DSindex, PBAR, PBARbase, MyFRM, False, False, False)
            DS2.SetMaxMinMomentsReactions(P3.WallSections)

            Dim tempRES As New DesignSectionSummaryMultSupport
            tempRES.Mmax = DS2.Mmax
            tempRES.Rmax = DS2.Rmax
            tempRES.ELsp = valComb.VAL
            For k = 0 To DS2.GetNumberOfWalls
                ' Each wall's length is taken from its Staging entry, giving one value per wall
                ' from 0 to GetNumberOfWalls.
                tempRES.Lwall.Add(DS2.Staging(k).MyWall.L)
            Next
            If DS2.Stages(0).CostIsCalculated Then : tempRES.MaxCost = DS2.Stages(DS2.GetNumberOfStages).Cost_S.C_Total
            End If
            tempRES.DXmax = DS2.GetMaxDX()

            Dim MinRedesignMode As Integer
            Dim Msg As String = Nothing
            If OptimizeWallMode > OptWallMode_None Then
                MinRedesignMode = 0
                Dim RedELs As Boolean = True
                ' Here the project's tiebacks and struts are copied before wall redesign runs.
                ' Support redesign then changes only the summary's copies.
                TiebackCopyArray(P3.Tiebacks, tempRES.MyTiebacks)
                StrutArrayCopy(P3.Struts, tempRES.MyStruts)
                tempRES.MyOptWall = RedesignWallNewSingleDS(0, DSindex, False, MinRedesignMode, DS2, False, Msg, P3, False, -1)
                Redesign_All_SupportsChangeSections(DS2, DS2.DEEP_RED, DSindex, Msg, P3, tempRES.MyTiebacks, tempRES.MyStruts, RedELs)
                SetSupportFactorsLengths(tempRES, DS2)
                If DS2.Stages(0).CostIsCalculated Then
                    If Not tempRES.MyOptWall Is Nothing Then
                        COST_PerformAllCalculationsForDesignSectionBase(DS2, P3.Soils, P3, tempRES.MyStruts, tempRES.MyTiebacks, tempRES.MyOptWall)
                        tempRES.MaxCost = DS2.Stages(DS2.GetNumberOfStages).Cost_S.C_Total
                    End If
                End If
            Else
                ' Without redesign, the summary still holds copies of the project's tiebacks and
                ' struts as they stood for this trial.
                TiebackCopyArray(P3.Tiebacks, tempRES.MyTiebacks)
                StrutArrayCopy(P3.Struts, tempRES.MyStruts)
            End If

            ' Same filter as in the one-support search. With soil codes, only a service first case
            ' whose DXmax is within LimitDxMax is kept. Without codes, only the DXmax test
            ' applies.
            If OptionControlDisplacements Then
                If DS2.Stages(0).SoilCode_Use Or DS2.Stages(0).UseMultipleCodes Then
                    Dim SC As New General_SoilCode
                    Reset_SoilCode(SC)
                    DS2.Return_TempUserCode(0, 0, SC)
                    If SC.S(0).IsService Then
                        If tempRES.DXmax <= LimitDxMax Then Return tempRES
                    End If
                Else
                    If tempRES.DXmax <= LimitDxMax Then Return tempRES
                End If
                Return Nothing
            Else
                Return tempRES
            End If
        End Function

        ''' <summary>
        ''' Worker-thread version of PerformSingleIteration. It adjusts and analyzes DSnew in place
        ''' rather than on a copy, because each worker passes its own DesignSection. OverrideFileNo
        ''' is handed to wall redesign. The result is Nothing when displacement control rejects the
        ''' trial.
        ''' </summary>
        Public Function PerformSingleIterationMulti(ByRef DSnew As DesignSection, ByRef DSindex As Integer,
                                                    ByRef TXT_Up As TextBox, ByRef TXT_Msg As TextBox,
                                                    ByRef PBAR As ProgressBar, ByRef PBARbase As Integer, ByRef MyFRM As FormMainNew,
                                                    ByRef OptShowMSG As Boolean, ByRef MyScratch As ScratchWriter,
                                                    ByRef valComb As ListOfListOfDouble, ByRef iSUP As List(Of Integer),
                                                    ByRef valSupStages() As ListOfListOfInt, ByRef DexcBelow As Double,
                                                    ByRef P3 As Project3D_Deep, OverrideFileNo As Integer) As DesignSectionSummaryMultSupport
            If MyScratch IsNot Nothing Then MyScratch.IgnoreWrite = True
            If TXT_Up IsNot Nothing Then
                TXT_Up.Text = "Analyze design section " & DSnew.Name & " with supports at depth of " & Math.Round(valComb.VAL(0), 3) & DSnew.ProjectInfo.UnitL & vbNewLine : TXT_Up.Refresh()
            End If
            AdjustModelForMultSupComb(DSnew, valComb, iSUP, DexcBelow, valSupStages, P3)
            DeepCalculator.CalculateALLnew(P3, MyScratch, DSnew, TXT_Up, TXT_Msg, DSindex, PBAR, PBARbase, MyFRM, False, False, False)
            DSnew.SetMaxMinMomentsReactions(P3.WallSections)

            Dim response As DesignSectionSummaryMultSupport = Nothing
            Dim tempRES As New DesignSectionSummaryMultSupport
            tempRES.Mmax = DSnew.Mmax
            tempRES.Rmax = DSnew.Rmax
            tempRES.ELsp = valComb.VAL
            For k = 0 To DSnew.GetNumberOfWalls
                tempRES.Lwall.Add(DSnew.Staging(k).MyWall.L)
            Next
            If DSnew.Stages(0).CostIsCalculated Then : tempRES.MaxCost = DSnew.Stages(DSnew.GetNumberOfStages).Cost_S.C_Total
            End If
            tempRES.DXmax = DSnew.GetMaxDX()

            Dim MinRedesignMode As Integer
            Dim Msg As String = Nothing
            If OptimizeWallMode > OptWallMode_None Then
                MinRedesignMode = 0
                Dim RedELs As Boolean = True
                ' Unlike the single-thread path, wall redesign here runs before the tiebacks and
                ' struts are copied into the summary.
                tempRES.MyOptWall = RedesignWallNewSingleDS(0, DSindex, False, MinRedesignMode, DSnew, False, Msg, P3, False, OverrideFileNo)
                TiebackCopyArray(P3.Tiebacks, tempRES.MyTiebacks)
                StrutArrayCopy(P3.Struts, tempRES.MyStruts)
                Redesign_All_SupportsChangeSections(DSnew, DSnew.DEEP_RED, DSindex, Msg, P3, tempRES.MyTiebacks, tempRES.MyStruts, RedELs)
                SetSupportFactorsLengths(tempRES, DSnew)
                If DSnew.Stages(0).CostIsCalculated Then
                    If Not tempRES.MyOptWall Is Nothing Then
                        COST_PerformAllCalculationsForDesignSectionBase(DSnew, P3.Soils, P3, tempRES.MyStruts, tempRES.MyTiebacks, tempRES.MyOptWall)
                        tempRES.MaxCost = DSnew.Stages(DSnew.GetNumberOfStages).Cost_S.C_Total
                    End If
                End If
            End If

            If OptionControlDisplacements Then
                If DSnew.Stages(0).SoilCode_Use Or DSnew.Stages(0).UseMultipleCodes Then
                    Dim SC As New General_SoilCode
                    Reset_SoilCode(SC)
                    DSnew.Return_TempUserCode(0, 0, SC)
                    If SC.S(0).IsService Then
                        If tempRES.DXmax <= LimitDxMax Then response = tempRES
                    End If
                Else
                    If tempRES.DXmax <= LimitDxMax Then response = tempRES
                End If
            Else
                response = tempRES
            End If
            Return response
        End Function

        ''' <summary>
        ''' Splits the combinations into contiguous blocks, one per worker, and gives each worker
        ''' its own copy of the section. It starts one thread per block, waits until the shared
        ''' counter reaches the number of combinations, aborts the threads, and returns the list the
        ''' workers filled.
        ''' </summary>
        Public Function PerformMultiThreadIterations(ByRef DS As DesignSection, ByRef DSindex As Integer,
                                                     ByRef TXT_Up As TextBox, ByRef TXT_Msg As TextBox,
                                                     ByRef PBAR As ProgressBar, ByRef PBARbase As Integer, ByRef MyFRM As FormMainNew,
                                                     ByRef OptShowMSG As Boolean, ByRef MyScratch As ScratchWriter,
                                                     ByRef valCombs As List(Of ListOfListOfDouble), ByRef iSUP As List(Of Integer),
                                                     ByRef valSupStages() As ListOfListOfInt, ByRef DexcBelow As Double,
                                                     ByRef P3 As Project3D_Deep) As Object
            Dim R As New List(Of DesignSectionSummaryMultSupport)
            Dim Threads As New List(Of System.Threading.Thread)
            Dim TotalCombs As Integer = valCombs.Count
            Dim Threaders As New List(Of DSmultiThreader)
            ' Published through module fields because the thread entry point CalculateForThread
            ' takes no arguments.
            OptDSThreader = Threaders
            resultMulti = R
            Dim s1 As DateTime = Now()
            Dim DSindex2 As Integer = DSindex
            Dim DS2 As New DesignSection
            Dim PBARbase2 As Integer = PBARbase
            Dim OptShowMSG2 As Boolean = False
            Dim iSUP2 As List(Of Integer) = iSUP
            Dim valComb2 As List(Of ListOfListOfDouble) = valCombs
            Dim valSupStages2() As ListOfListOfInt = valSupStages
            Dim DexcBelow2 As Double = DexcBelow
            Dim NThreads As Integer = Min(Environment.ProcessorCount, Max(4, MaxThreads))
            Dim NCombs As Integer = valCombs.Count

            ' Source copy for the workers. Each DSmultiThreader copies it again in its
            ' constructor, so threads do not share one DesignSection.
            DS.Copy_DesignSection(DS2, True, True, True, True, True, True, True, True, True, True, False, True, True, P3)
            GlobalPBARvalue = 0
            Dim Shift As Integer = 0
            ' The split works as follows. NPerThread is the floor of NCombs / NThreads, and the
            ' first Remainder threads take one extra each. Shift counts the extras handed out so
            ' far, keeping the blocks contiguous. For example, 10 combinations on 4 threads give
            ' indexes 0 to 2, 3 to 5, 6 to 7 and 8 to 9.
            Dim NPerThread As Integer = CInt(Math.Floor(NCombs / NThreads))
            Dim Remainder As Integer = NCombs - NPerThread * NThreads
            ' Reset before any thread starts, because the wait loop compares it against
            ' TotalCombs.
            DSmultiThreader.CurrentTotal = 0

            For iThread = 0 To NThreads - 1
                Dim ThreadCombs As New List(Of ListOfListOfDouble)
                Dim DoNotWriteScratch As Boolean = True
                ' With fewer combinations than threads, each of the first threads takes one.
                valComb2 = ThreadCombs
                If NPerThread = 0 And Remainder > 0 Then ThreadCombs.Add(valCombs(iThread)) : Remainder -= 1
                For k = 0 To NPerThread - 1
                    ThreadCombs.Add(New ListOfListOfDouble)
                    ThreadCombs(k) = valCombs(k + iThread * NPerThread + Shift)
                    If k = NPerThread - 1 And Remainder > 0 Then
                        ThreadCombs.Add(New ListOfListOfDouble)
                        ThreadCombs(k + 1) = valCombs(k + 1 + iThread * NPerThread + Shift)
                        Remainder -= 1
                        Shift += 1
                        valComb2 = ThreadCombs
                    ElseIf k = NPerThread - 1 And Remainder <= 0 Then
                        valComb2 = ThreadCombs
                    End If
                Next
                ' Every packet gets DoNotWriteScratch True, so workers run without scratch files.
                OptDSThreader.Add(New DSmultiThreader(iThread, valComb2, DS2, DexcBelow2, DSindex2, OptShowMSG2, iSUP2, valSupStages2, PBARbase2, DoNotWriteScratch, P3))
                iDSThreader = iThread
                Threads.Add(New System.Threading.Thread(AddressOf CalculateForThread))
                Threads(iThread).Priority = System.Threading.ThreadPriority.Highest
                Dim ThreadID As Integer = Threads(iThread).ManagedThreadId
                ' Stores the thread's ManagedThreadId in the packet as its ProcessorID.
                OptDSThreader(iThread).setProcessor(ThreadID)
                Threads(iThread).Start()
                ' Pauses and pumps UI messages between thread starts, which also keeps the window
                ' responsive while threads launch.
                wait(1)
                Application.DoEvents()
            Next

            ' Returns only once every combination has been counted. Each thread has then finished
            ' its loop, and the aborts end whatever remains of them.
            CheckForThreadCalcsToFinish(PBAR, TotalCombs)
            For Each th As System.Threading.Thread In Threads
                th.Abort()
            Next

            Dim Report As String = valCombs.Count & " combinations analyzed in : " & Math.Round(Now().Subtract(s1).TotalSeconds, 3) & " seconds."
            MsgBox(Report, MsgBoxStyle.OkOnly, MyProgName & ":  Performance Report")
            Return resultMulti
        End Function

        ''' <summary>
        ''' Resets the bar to the range 0 to TotalCombs and polls the shared counter, waiting one
        ''' unit per round. It redraws only when the count has changed since the last round. With
        ''' TotalCombs 0 it returns immediately.
        ''' </summary>
        Public Sub CheckForThreadCalcsToFinish(ByRef ProgressBar1 As ProgressBar, ByRef TotalCombs As Integer)
            ProgressBar1.Value = 0
            ProgressBar1.Maximum = TotalCombs
            ProgressBar1.Minimum = 0
            Dim NtoCalculate As Integer = DeepCalculator.ToBeCalculatedDS.Count
            Dim LastTotal As Integer
            While DSmultiThreader.CurrentTotal < TotalCombs
                Dim CurrentValue As Integer = ProgressBar1.Value
                wait(1)
                If DSmultiThreader.CurrentTotal <> LastTotal Then
                    UpdateProgressBar(ProgressBar1, GlobalPBARvalue)
                    Application.DoEvents()
                    LastTotal = DSmultiThreader.CurrentTotal
                End If
            End While
        End Sub

        ''' <summary>
        ''' Thread entry point. It reads its packet index first, then analyzes each combination of
        ''' that packet with the packet's own section and the global Project3D. Kept results go
        ''' under lock into resultMulti, and the shared counters are advanced for every combination.
        ''' </summary>
        Public Sub CalculateForThread()
            Dim ThreadID As Integer = System.Threading.Thread.CurrentThread.ManagedThreadId
            Dim MyIndex As Integer = iDSThreader
            For f = 0 To OptDSThreader(MyIndex).valCombs.Count - 1
                OptDSThreader(MyIndex).My_scratchStartFile()
                Dim res As DesignSectionSummaryMultSupport
                ' Offset by ProcessorNumber, so each thread passes a different value as
                ' OverrideFileNo.
                Dim FileNo As Integer = 125 + OptDSThreader(MyIndex).ProcessorNumber
                res = PerformSingleIterationMulti(OptDSThreader(MyIndex).DS, OptDSThreader(MyIndex).dsindex, Nothing, Nothing, Nothing,
                                                  OptDSThreader(MyIndex).pbarbase, Nothing, OptDSThreader(MyIndex).OptShowMSG,
                                                  OptDSThreader(MyIndex).My_Scratch, OptDSThreader(MyIndex).valCombs(f),
                                                  OptDSThreader(MyIndex).iSUP, OptDSThreader(MyIndex).valSupStages,
                                                  OptDSThreader(MyIndex).DexcBelow, Project3D, FileNo)
                If res IsNot Nothing Then
                    SyncLock resultMulti
                        resultMulti.Add(res)
                    End SyncLock
                End If
                OptDSThreader(MyIndex).My_scratchClosefile()
                ' Both counters advance for every combination, kept or rejected, once its result
                ' is in, as the wait ends and the threads are aborted when the count is full.
                System.Threading.Interlocked.Increment(GlobalPBARvalue)
                System.Threading.Interlocked.Increment(DSmultiThreader.CurrentTotal)
            Next
        End Sub

        ''' <summary>
        ''' Pushes a value onto the bar and pumps messages. Any exception, such as a value outside
        ''' the bar's Minimum to Maximum range, is swallowed so the polling loop keeps running.
        ''' </summary>
        Public Sub UpdateProgressBar(ByRef PBAR As ProgressBar, ByRef VAL As Integer)
            If PBAR Is Nothing Then Exit Sub
            Try
                PBAR.Value = VAL
                PBAR.Invalidate()
                PBAR.Refresh()
                Application.DoEvents()
            Catch ex As Exception
            End Try

        End Sub

        ''' <summary>
        ''' Returns an array with one entry per stage, from 0 to GetNumberOfStages. Each entry holds
        ''' the varied supports first active in that stage, and may be empty.
        ''' </summary>
        Public Function GenerateListOfSupportsToBeOptAllStages(ByRef DS As DesignSection) As ListOfListOfInt()
            Dim ValSupStages(DS.GetNumberOfStages) As ListOfListOfInt
            For i = 0 To DS.GetNumberOfStages
                ValSupStages(i) = New ListOfListOfInt
                Dim vi As New List(Of Integer)
                vi = ListOfSupportsToBeOptAtStage(i, DS)
                If vi.Count > 0 Then : ValSupStages(i).VAL.AddRange(vi)
                End If
            Next
            Return ValSupStages
        End Function

        ''' <summary>
        ''' Lists, in SupportVariations order, the valid variation support indexes whose first
        ''' active stage equals MyN. Two variations naming the same support both appear.
        ''' </summary>
        Public Function ListOfSupportsToBeOptAtStage(ByRef MyN As Integer, ByRef DS As DesignSection) As List(Of Integer)
            Dim L As New List(Of Integer)
            For i = 0 To SupportVariations.Count - 1
                If SupportVariations(i).SupportIndex < 0 Then Continue For
                If SupportVariations(i).SupportIndex > DS.Supports.Count - 1 Then Continue For
                If DS.GetSupportFirstStage(DS.Supports(SupportVariations(i).SupportIndex)) = MyN Then
                    L.Add(SupportVariations(i).SupportIndex)
                End If
            Next
            Return L
        End Function


        ''' <summary>
        ''' Returns an empty list when the index is invalid or the section has no supports.
        ''' Otherwise it returns the variation's elevations, with depths measured from the top of
        ''' the wall the support belongs to.
        ''' </summary>
        Public Function SetSupportElevationSearchList(ByRef DS As DesignSection, ByRef SOV As SupportOptimizeVariation, ByRef EL_STEP As Double) As List(Of Double)
            Dim response As New List(Of Double)
            If SOV.SupportIndex < 0 Then Return response
            If DS.Supports.Count = 0 Then Return response
            If SOV.SupportIndex > DS.Supports.Count - 1 Then Return response
            Dim iWall As Integer = DS.Supports(SOV.SupportIndex).WallIndex
            Dim iStage As Integer = DS.GetSupportFirstStage(DS.Supports(SOV.SupportIndex))
            response = SOV.GenerateListOfElevations(DS.Staging(iWall).MyWall.Top, EL_STEP)
            Return response
        End Function

        ''' <summary>
        ''' Adds one list per variation, including empty ones, so position i always matches
        ''' SupportVariations(i).
        ''' </summary>
        Private Function SetSupportElevationSearchLists(ByRef DS As DesignSection) As List(Of ListOfListOfDouble)
            Dim ns As Integer = SupportVariations.Count - 1
            Dim response As New List(Of ListOfListOfDouble)
            For i = 0 To ns
                Dim U As New List(Of Double)
                U = SetSupportElevationSearchList(DS, SupportVariations(i), DepthStep)
                Dim v0 As New ListOfListOfDouble
                v0.VAL.AddRange(U)
                response.Add(v0)
            Next
            Return response
        End Function

        ''' <summary>
        ''' Collects, for stage MyN, the elevations of the supports that first become active there,
        ''' sorted per wall and side. ELL and ELR get GetNumberOfWalls + 1 entries each. A support's
        ''' Z goes to ELR of its wall when that wall's driving side is -1 or 0, and to ELL when it
        ''' is 1. For support types 0, 1 and 3 with a different end wall, the Z is also filed under
        ''' the end wall, but only when there is more than one wall.
        ''' </summary>
        Private Sub GenerateExcavationELSeachwallSide(ByRef MyN As Integer, ByRef ELL As List(Of ListOfListOfDouble), ByRef ELR As List(Of ListOfListOfDouble), ByRef DS As DesignSection, ByRef ValSupStages() As ListOfListOfInt)
            Dim N2 As Integer = ValSupStages(MyN).VAL.Count - 1
            For i = 0 To DS.GetNumberOfWalls
                ELL.Add(New ListOfListOfDouble) : ELR.Add(New ListOfListOfDouble)
            Next
            For ISUP = 0 To N2

                Dim u = DS.Supports(ValSupStages(MyN).VAL(ISUP))
                Dim ii As Integer = u.WallIndex

                Select Case DS.Staging(ii).S(MyN).DR_Side
                    Case -1, 0 : ELR(ii).VAL.Add(u.Z)
                    Case 1 : ELL(ii).VAL.Add(u.Z)
                End Select
                If DS.GetNumberOfWalls > 0 Then
                    If u.Type = 0 Or u.Type = 1 Or u.Type = 3 Then
                        If u.WallIndexEnd >= 0 And u.WallIndexEnd <> u.WallIndex Then
                            ii = u.WallIndexEnd
                            Select Case DS.Staging(ii).S(MyN).DR_Side
                                Case -1, 0 : ELR(ii).VAL.Add(u.Z)
                                Case 1 : ELL(ii).VAL.Add(u.Z)
                            End Select

                        End If
                    End If
                End If
            Next
        End Sub

        ''' <summary>
        ''' Collapses each side list to a single value: its lowest elevation minus LowerELs. For
        ''' example, -3 and -5 with LowerELs 2 give -7, and a single -4 gives -6. Empty lists stay
        ''' empty, which tells the caller to leave that side unchanged.
        ''' </summary>
        Private Sub DetermineLowestApplicableEls(ByRef ELL As List(Of ListOfListOfDouble), ByRef ELR As List(Of ListOfListOfDouble), Optional LowerELs As Double = 0.0)
            For i = 0 To ELL.Count - 1
                If ELL(i).VAL.Count > 1 Then
                    Dim d = List_FindMIN(ELL(i).VAL) - LowerELs
                    ELL(i).VAL.Clear() : ELL(i).VAL.Add(d)
                ElseIf ELL(i).VAL.Count = 1 Then : ELL(i).VAL(0) -= LowerELs
                End If
            Next
            For i = 0 To ELR.Count - 1
                If ELR(i).VAL.Count > 1 Then
                    Dim d = List_FindMIN(ELR(i).VAL) - LowerELs
                    ELR(i).VAL.Clear() : ELR(i).VAL.Add(d)
                ElseIf ELR(i).VAL.Count = 1 Then : ELR(i).VAL(0) -= LowerELs
                End If
            Next
        End Sub

        ''' <summary>
        ''' Moves the surfaces of stage MyN to the levels found per side. ELL(0) sets wall 0's left
        ''' surface. Each boundary between walls jj and jj+1 is set from ELR(jj) and ELL(jj+1), and
        ''' ELR(nw) sets the last wall's right surface. The surface shared across a boundary is
        ''' copied to the neighbouring wall. With OptApplyAlsoToPrevious, the same surfaces are
        ''' copied into stage MyN - 1.
        ''' </summary>
        Private Sub AdjustSurfaceLevelsStageMultSup(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef ELL As List(Of ListOfListOfDouble), ByRef ELR As List(Of ListOfListOfDouble), OptApplyAlsoToPrevious As Boolean)
            If ELL(0).VAL.Count > 0 Then 'left most surface is not associated with a wall
                AdjustStageSurface(DS.Staging(0).S(MyN), ELL(0).VAL(0), -1)
                If OptApplyAlsoToPrevious And MyN > 0 Then : Copy_Surface(DS.Staging(0).S(MyN).SurfaceL, DS.Staging(0).S(MyN - 1).SurfaceL)
                End If
            End If
            Dim nw As Integer = DS.GetNumberOfWalls
            If nw > 0 Then
                For jj = 0 To nw - 1
                    If ELR(jj).VAL.Count > 0 And ELL(jj + 1).VAL.Count > 0 Then
                        ' When both sides of a boundary carry a level, the lower one is used, so
                        ' the excavation stays DexcBelow under the lower support. For example,
                        ' ELR(0) -7 and ELL(1) -6 give -7.
                        Dim CT = Min(ELR(jj).VAL(0), ELL(jj + 1).VAL(0))
                        AdjustStageSurface(DS.Staging(jj).S(MyN), CT, 1)
                        Copy_Surface(DS.Staging(jj).S(MyN).SurfaceR, DS.Staging(jj + 1).S(MyN).SurfaceL)
                        If OptApplyAlsoToPrevious And MyN > 0 Then
                            Copy_Surface(DS.Staging(jj).S(MyN).SurfaceR, DS.Staging(jj).S(MyN - 1).SurfaceR)
                            Copy_Surface(DS.Staging(jj).S(MyN - 1).SurfaceR, DS.Staging(jj + 1).S(MyN - 1).SurfaceL)
                        End If
                    ElseIf ELR(jj).VAL.Count = 0 And ELL(jj + 1).VAL.Count > 0 Then
                        AdjustStageSurface(DS.Staging(jj).S(MyN), ELL(jj).VAL(0), -1)

                        Copy_Surface(DS.Staging(jj + 1).S(MyN).SurfaceL, DS.Staging(jj).S(MyN).SurfaceR)
                        If OptApplyAlsoToPrevious And MyN > 0 Then
                            Copy_Surface(DS.Staging(jj).S(MyN).SurfaceL, DS.Staging(jj).S(MyN - 1).SurfaceL)
                            Copy_Surface(DS.Staging(jj + 1).S(MyN - 1).SurfaceL, DS.Staging(jj).S(MyN - 1).SurfaceR)
                        End If
                    ElseIf ELR(jj).VAL.Count > 0 And ELL(jj + 1).VAL.Count = 0 Then
                        AdjustStageSurface(DS.Staging(jj + 1).S(MyN), ELR(jj).VAL(0), -1)

                        Copy_Surface(DS.Staging(jj + 1).S(MyN).SurfaceL, DS.Staging(jj).S(MyN).SurfaceR)
                        If OptApplyAlsoToPrevious And MyN > 0 Then
                            Copy_Surface(DS.Staging(jj).S(MyN).SurfaceL, DS.Staging(jj).S(MyN - 1).SurfaceL)
                            Copy_Surface(DS.Staging(jj + 1).S(MyN - 1).SurfaceL, DS.Staging(jj).S(MyN - 1).SurfaceR)
                        End If

                    End If
                Next
            End If
            If ELR(nw).VAL.Count > 0 Then
                AdjustStageSurface(DS.Staging(nw).S(MyN), ELR(nw).VAL(0), 1)

                Copy_Surface(DS.Staging(nw).S(MyN).SurfaceR, DS.Staging(nw).S(MyN - 1).SurfaceR)
            End If

        End Sub

        ''' <summary>
        ''' Sets each varied support to its value in the combination, so valComb must hold at least
        ''' iSUP.Count values. Then, for each stage where varied supports first become active, it
        ''' lowers the excavation on each side to the lowest new support elevation minus DexcBelow.
        ''' Finally it rechecks every wall. For example, supports at -3 and -5 that become active
        ''' together on one side, with DexcBelow 2, put that side at -7.
        ''' </summary>
        Private Sub AdjustModelForMultSupComb(ByRef DS As DesignSection, ByRef valComb As ListOfListOfDouble, ByRef iSUP As List(Of Integer), ByRef DexcBelow As Double, ByRef valSupStages() As ListOfListOfInt, ByRef P3 As Project3D_Deep)
            Dim ns As Integer
            Dim ns2 As Integer

            'STEP B: ADJUST SP ELEVATIONS

            'first adjust support elevations
            ns = iSUP.Count - 1
            For iSP = 0 To ns

                DS.Supports(iSUP(iSP)).Z = valComb.VAL(iSP)

            Next

            Dim ELL As List(Of ListOfListOfDouble)
            Dim ELR As List(Of ListOfListOfDouble)


            'now all other excavation levels. In each stage determine the highest up level of next support and trim limit to that.
            For i = 0 To DS.GetNumberOfStages
                ns2 = valSupStages(i).VAL.Count - 1
                ' Stages where no varied support starts keep their surfaces.
                If ns2 < 0 Then Continue For

                ELL = New List(Of ListOfListOfDouble)
                ELR = New List(Of ListOfListOfDouble)

                GenerateExcavationELSeachwallSide(i, ELL, ELR, DS, valSupStages)

                'the best elevation is the ELL that gives least wall height
                'they should not be lower than DexcBelow.
                'We select the minimum EL, and from that, we subtract DexcBelow
                DetermineLowestApplicableEls(ELL, ELR, DexcBelow)

                'check if previous stage was the same and we need to adjust the previous level surfaces also

                Dim adjprev As Boolean = False
                ' From stage 2 on, the previous stage is adjusted too when any wall's
                ' excavation-side surface elevation in it equals the current stage's, compared
                ' before this stage is moved. This covers a level that was shared with the
                ' previous stage. Only driving sides -1 and 1 are compared.
                If i > 1 Then
                    For jj = 0 To DS.GetNumberOfWalls
                        Select Case DS.Staging(jj).S(i - 1).DR_Side
                            Case -1
                                If DS.Staging(jj).S(i - 1).GetSurfaceELleft = DS.Staging(jj).S(i).GetSurfaceELleft Then : adjprev = True
                                End If
                            Case 1
                                If DS.Staging(jj).S(i - 1).GetSurfaceELright = DS.Staging(jj).S(i).GetSurfaceELright Then : adjprev = True
                                End If
                        End Select
                    Next
                Else
                    adjprev = False
                End If

                'now on both sides we have appropriate limits.
                AdjustSurfaceLevelsStageMultSup(i, DS, ELL, ELR, True)
                If adjprev Then : AdjustSurfaceLevelsStageMultSup(i - 1, DS, ELL, ELR, True)
                End If
            Next

            For i = 0 To DS.GetNumberOfWalls
                Recheck_StagesAndItems(DS, i, P3)
            Next

        End Sub


        ''' <summary>
        ''' Builds one dialog line for a combination: all support elevations, Mmax, one length per
        ''' wall and the reaction. Cost, dx and the wall description are added under the same
        ''' conditions as in the one-support line.
        ''' </summary>
        Private Function ReturnSummaryStringMultSupport(ByRef R As DesignSectionSummaryMultSupport, ByRef MyI As ProjectInformation, ByRef DEEP_COST As COST) As String
            Dim elstr As String = "", wallstr As String = ""
            For i = 0 To R.ELsp.Count - 1
                elstr += Math.Round(R.ELsp(i), 3) & ", "
            Next
            For i = 0 To R.Lwall.Count - 1
                wallstr += Math.Round(R.Lwall(i), 3) & MyI.UnitL & ", "
            Next
            Dim str As String = "Supports at El. " & elstr & " Mmax=" & Math.Round(R.Mmax, MyI.RoundM) & MyI.UnitM & "/" & MyI.UnitL &
                ", Wall Length= " & wallstr &
                ", Support reaction = " & Math.Round(R.Rmax, MyI.RoundF) & MyI.UnitF & "/" & MyI.UnitL
            If R.MaxCost > 0 Then : str += ", Cost= " & Math.Round(R.MaxCost, 2) & DEEP_COST.CUR.DES
            End If
            If LimitDxMax <> 0 Then : str += ", dx= " & Math.Round(R.DXmax, MyI.RoundDX) & MyI.UnitD
            End If

            If Not R.MyOptWall Is Nothing Then
                str += RETURN_WallStringSTR(R.MyOptWall, ",", MyI.UnitSystem, MyI, Nothing, 0, True, Project3D)
            End If
            Return str
        End Function

        ''' <summary>
        ''' Writes the options as a GENNAME element with an ID attribute and one child element per
        ''' option, followed by the size lists and the nested SupportVariations element. The element
        ''' names must match the cases in ReadXML and ReadSupportVariationsXML.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As System.Xml.XmlWriter, ByRef GENNAME As String, ByRef ID As String)
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("OptionControlDisplacements", OptionControlDisplacements)
            w.WriteElementString("LimitDxMax", LimitDxMax)
            w.WriteElementString("DepthMaxOneSP", DepthMaxOneSP)
            w.WriteElementString("DepthMinOneSP", DepthMinOneSP)
            w.WriteElementString("DepthStep", DepthStep)

            w.WriteElementString("MultiThread", MultiThread)
            w.WriteElementString("MaxThreads", MaxThreads)

            w.WriteElementString("PileSpacingType", PileSpacingType)
            w.WriteElementString("PileSpacingMin", PileSpacingMin)
            w.WriteElementString("PileSpacingMax", PileSpacingMax)

            w.WriteElementString("WallDiameterSizeType", WallDiameterSizeType)
            w.WriteElementString("WallSize_SecantOverlap", WallSize_SecantOverlap)

            w.WriteElementString("OptimizeWallMode", OptimizeWallMode)

            WriteDoubleListToXML(w, "WallSize_SP_HOLE", WallSize_SP_HOLE, "List")
            WriteDoubleListToXML(w, "WallSize_SP_RC_DRILLED", WallSize_SP_RC_DRILLED, "List")
            WriteDoubleListToXML(w, "WallSize_SECANT", WallSize_SECANT, "List")
            WriteDoubleListToXML(w, "WallSize_DIAPHRAGM", WallSize_DIAPHRAGM, "List")

            Me.WriteSupportVariationsToXML(w)
            w.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Writes a SupportVariations container with ID "list" and one SupportVariation child per
        ''' entry, whose ID is its position. Spacing element names such as Hor_SpacingInterval
        ''' differ in case from the fields, and ReadSupportVariationsXML matches these written
        ''' names.
        ''' </summary>
        Public Sub WriteSupportVariationsToXML(ByRef w As System.Xml.XmlWriter)
            w.WriteStartElement("SupportVariations")
            w.WriteAttributeString("ID", "list")
            Dim NN As Integer = SupportVariations.Count
            If NN > 0 Then
                For i = 0 To SupportVariations.Count - 1
                    w.WriteStartElement("SupportVariation")
                    w.WriteAttributeString("ID", i)
                    w.WriteElementString("BOTZ", SupportVariations(i).BOTZ)
                    w.WriteElementString("TOPZ", SupportVariations(i).TOPZ)
                    w.WriteElementString("UseElevation", SupportVariations(i).UseElevation)
                    w.WriteElementString("SupportIndex", SupportVariations(i).SupportIndex)

                    w.WriteElementString("HorSpacingType", SupportVariations(i).HorSpacingType)
                    w.WriteElementString("Hor_SpacingInterval", SupportVariations(i).HOR_SpacingInterval)
                    w.WriteElementString("Hor_SpacingMax", SupportVariations(i).HOR_SpacingMax)
                    w.WriteElementString("Hor_SpacingMin", SupportVariations(i).HOR_SpacingMin)

                    w.WriteElementString("Hor_SpacingIntervalStruts", SupportVariations(i).HOR_SpacingIntervalStruts)
                    w.WriteElementString("Hor_SpacingMaxStruts", SupportVariations(i).HOR_SpacingMaxStruts)
                    w.WriteElementString("Hor_SpacingMinStruts", SupportVariations(i).HOR_SpacingMinStruts)

                    w.WriteElementString("TiebackAngleType", SupportVariations(i).TiebackAngleType)
                    w.WriteElementString("TB_AngleMax", SupportVariations(i).TB_ANGLE_MAX)
                    w.WriteElementString("TB_AngleMin", SupportVariations(i).TB_ANGLE_MIN)
                    w.WriteElementString("TB_AngleStep", SupportVariations(i).TB_ANGLE_STEP)


                    w.WriteEndElement()
                Next
            End If
            w.WriteEndElement()

        End Sub
        ''' <summary>
        ''' Rebuilds the variation list from SupportVariation nodes and ignores any other node. A
        ''' missing child keeps the constructor default: SupportIndex -1, and angles 15, 25 and 1.
        ''' ResetSpacingsIfZero then fills the spacings of any variation whose interval came back as
        ''' 0.
        ''' </summary>
        Public Sub ReadSupportVariationsXML(ByRef wn As System.Xml.XmlNodeList, ByRef MyI As ProjectInformation)
            SupportVariations.Clear()
            For Each w As System.Xml.XmlNode In wn
                Select Case w.LocalName
                    Case "SupportVariation"
                        Dim MyNewVAR As New SupportOptimizeVariation
                        For Each n As System.Xml.XmlNode In w.ChildNodes
                            Select Case n.LocalName
                                Case Is = "BOTZ" : MyNewVAR.BOTZ = CDbl(n.InnerText)
                                Case Is = "TOPZ" : MyNewVAR.TOPZ = CDbl(n.InnerText)
                                Case Is = "UseElevation" : MyNewVAR.UseElevation = CBool(n.InnerText)
                                Case Is = "SupportIndex" : MyNewVAR.SupportIndex = CInt(n.InnerText)

                                Case "HorSpacingType" : MyNewVAR.HorSpacingType = CInt(n.InnerText)
                                Case "Hor_SpacingInterval" : MyNewVAR.HOR_SpacingInterval = CDbl(n.InnerText)
                                Case "Hor_SpacingMax" : MyNewVAR.HOR_SpacingMax = CDbl(n.InnerText)
                                Case "Hor_SpacingMin" : MyNewVAR.HOR_SpacingMin = CDbl(n.InnerText)

                                Case "Hor_SpacingIntervalStruts" : MyNewVAR.HOR_SpacingIntervalStruts = CDbl(n.InnerText)
                                Case "Hor_SpacingMaxStruts" : MyNewVAR.HOR_SpacingMaxStruts = CDbl(n.InnerText)
                                Case "Hor_SpacingMinStruts" : MyNewVAR.HOR_SpacingMinStruts = CDbl(n.InnerText)

                                Case "TiebackAngleType" : MyNewVAR.TiebackAngleType = CInt(n.InnerText)
                                Case "TB_AngleMax" : MyNewVAR.TB_ANGLE_MAX = CDbl(n.InnerText)
                                Case "TB_AngleMin" : MyNewVAR.TB_ANGLE_MIN = CDbl(n.InnerText)
                                Case "TB_AngleStep" : MyNewVAR.TB_ANGLE_STEP = CDbl(n.InnerText)

                            End Select


                        Next
                        MyNewVAR.ResetSpacingsIfZero(MyI)
                        SupportVariations.Add(MyNewVAR)

                End Select

            Next

        End Sub


        ''' <summary>
        ''' Sets only the options present in the node list, so absent ones keep their current
        ''' values. CBool, CDbl and CInt throw on text that does not parse. Spacing and size lists
        ''' still empty after reading are then filled with suggested values.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As System.Xml.XmlNodeList, ByRef MyI As ProjectInformation)
            For Each w As System.Xml.XmlNode In wn
                Select Case w.LocalName

                    Case Is = "OptionControlDisplacements" : Me.OptionControlDisplacements = CBool(w.InnerText)

                    Case Is = "LimitDxMax" : Me.LimitDxMax = CDbl(w.InnerText)
                    Case Is = "DepthMaxOneSP" : Me.DepthMaxOneSP = CDbl(w.InnerText)
                    Case Is = "DepthMinOneSP" : Me.DepthMinOneSP = CDbl(w.InnerText)
                    Case Is = "DepthStep" : Me.DepthStep = CDbl(w.InnerText)

                    Case Is = "MultiThread" : Me.MultiThread = CBool(w.InnerText)
                    Case Is = "MaxThreads" : Me.MaxThreads = CInt(w.InnerText)

                    Case Is = "PileSpacingType" : Me.PileSpacingType = CInt(w.InnerText)
                    Case Is = "PileSpacingMin" : Me.PileSpacingMin = CDbl(w.InnerText)
                    Case Is = "PileSpacingMax" : Me.PileSpacingMax = CDbl(w.InnerText)

                    Case Is = "WallDiameterSizeType" : Me.WallDiameterSizeType = CInt(w.InnerText)
                    Case Is = "WallSize_SecantOverlap" : Me.WallSize_SecantOverlap = CDbl(w.InnerText)

                    Case Is = "OptimizeWallMode" : Me.OptimizeWallMode = CInt(w.InnerText)

                    Case Is = "WallSize_SP_HOLE" : ReadDoubleListFromXML(w, WallSize_SP_HOLE)
                    Case "WallSize_SP_RC_DRILLED" : ReadDoubleListFromXML(w, WallSize_SP_RC_DRILLED)
                    Case "WallSize_SECANT" : ReadDoubleListFromXML(w, WallSize_SECANT)
                    Case "WallSize_DIAPHRAGM" : ReadDoubleListFromXML(w, WallSize_DIAPHRAGM)

                    Case "SupportVariations" : Dim wnn2 As System.Xml.XmlNodeList = w.ChildNodes : Me.ReadSupportVariationsXML(wnn2, MyI)

                End Select


            Next
            ' ResetAll False fills only what is still unset, so values loaded from the file are
            ' kept.
            SetSuggestedDefaultSpacings(MyI, False)
        End Sub

        ''' <summary>
        ''' With ResetAll, writes the suggested pile spacings, secant overlap and size lists for the
        ''' unit system. Without it, each group is filled only when empty, or, for the spacing trio,
        ''' when PileSpacingMin is exactly 0.
        ''' </summary>
        Public Sub SetSuggestedDefaultSpacings(ByRef MyI As ProjectInformation, ResetAll As Boolean)
            If ResetAll Then

                If MyI.UnitSystem = 1 Then
                    PileSpacingMin = 5
                    PileSpacingMax = 8
                    PileSpacingStep = 0.25
                    WallSize_SP_HOLE.Clear()
                    WallSize_SP_HOLE.Add(1.5)
                    WallSize_SP_HOLE.Add(2)
                    WallSize_SP_HOLE.Add(2.5)
                    WallSize_SP_HOLE.Add(3)
                    WallSize_SP_RC_DRILLED.Clear()
                    WallSize_SP_RC_DRILLED.Add(2)
                    WallSize_SP_RC_DRILLED.Add(2.5)
                    WallSize_SP_RC_DRILLED.Add(3)
                    WallSize_SP_RC_DRILLED.Add(4)

                    WallSize_SecantOverlap = 0.5
                    WallSize_SECANT.Clear()
                    WallSize_SECANT.Add(2)
                    WallSize_SECANT.Add(2.5)
                    WallSize_SECANT.Add(3)
                    WallSize_SECANT.Add(3.5)

                    WallSize_DIAPHRAGM.Clear()
                    WallSize_DIAPHRAGM.Add(2)
                    WallSize_DIAPHRAGM.Add(2.5)
                    WallSize_DIAPHRAGM.Add(3)
                    WallSize_DIAPHRAGM.Add(3.5)
                    WallSize_DIAPHRAGM.Add(4)
                    WallSize_DIAPHRAGM.Add(5)

                Else
                    PileSpacingMin = 1.5
                    PileSpacingMax = 2.5
                    PileSpacingStep = 0.1
                    WallSize_SP_HOLE.Add(0.5)
                    WallSize_SP_HOLE.Add(0.6)
                    WallSize_SP_HOLE.Add(0.9)
                    WallSize_SP_HOLE.Add(1)
                    WallSize_SP_HOLE.Add(1.2)
                    WallSize_SP_RC_DRILLED.Add(0.6)
                    WallSize_SP_RC_DRILLED.Add(0.9)
                    WallSize_SP_RC_DRILLED.Add(1)
                    WallSize_SP_RC_DRILLED.Add(1.2)
                    WallSize_SP_RC_DRILLED.Add(1.5)

                    WallSize_SecantOverlap = 0.15
                    WallSize_SECANT.Add(0.6)
                    WallSize_SECANT.Add(0.9)
                    WallSize_SECANT.Add(1)
                    WallSize_SECANT.Add(1.2)
                    WallSize_DIAPHRAGM.Add(0.6)
                    WallSize_DIAPHRAGM.Add(0.7)
                    WallSize_DIAPHRAGM.Add(0.9)
                    WallSize_DIAPHRAGM.Add(1)
                    WallSize_DIAPHRAGM.Add(1.2)
                    WallSize_DIAPHRAGM.Add(1.5)
                End If
            Else
                If MyI.UnitSystem = 1 Then

                    ' A minimum of exactly 0 also overwrites any stored maximum and step.
                    If PileSpacingMin = 0.0 Then
                        PileSpacingMin = 5
                        PileSpacingMax = 8
                        PileSpacingStep = 0.25
                    End If
                    If WallSize_SP_HOLE.Count = 0 Then
                        WallSize_SP_HOLE.Add(1.5)
                        WallSize_SP_HOLE.Add(2)
                        WallSize_SP_HOLE.Add(2.5)
                        WallSize_SP_HOLE.Add(3)
                    End If
                    If WallSize_SP_RC_DRILLED.Count = 0 Then
                        WallSize_SP_RC_DRILLED.Add(2)
                        WallSize_SP_RC_DRILLED.Add(2.5)
                        WallSize_SP_RC_DRILLED.Add(3)
                        WallSize_SP_RC_DRILLED.Add(4)
                    End If
                    ' The overlap is reset only together with an empty secant list, so a stored
                    ' overlap survives when the list was loaded.
                    If WallSize_SECANT.Count = 0 Then
                        WallSize_SecantOverlap = 0.5
                        WallSize_SECANT.Add(2)
                        WallSize_SECANT.Add(2.5)
                        WallSize_SECANT.Add(3)
                        WallSize_SECANT.Add(3.5)
                    End If
                    If WallSize_DIAPHRAGM.Count = 0 Then
                        WallSize_DIAPHRAGM.Add(2)
                        WallSize_DIAPHRAGM.Add(2.5)
                        WallSize_DIAPHRAGM.Add(3)
                        WallSize_DIAPHRAGM.Add(3.5)
                        WallSize_DIAPHRAGM.Add(4)
                        WallSize_DIAPHRAGM.Add(5)
                    End If
                Else
                    If PileSpacingMin = 0.0 Then
                        PileSpacingMin = 1.5
                        PileSpacingMax = 2.5
                        PileSpacingStep = 0.1
                    End If
                    If WallSize_SP_HOLE.Count = 0 Then
                        WallSize_SP_HOLE.Add(0.5)
                        WallSize_SP_HOLE.Add(0.6)
                        WallSize_SP_HOLE.Add(0.9)
                        WallSize_SP_HOLE.Add(1)
                        WallSize_SP_HOLE.Add(1.2)
                    End If
                    If WallSize_SP_RC_DRILLED.Count = 0 Then
                        WallSize_SP_RC_DRILLED.Add(0.6)
                        WallSize_SP_RC_DRILLED.Add(0.9)
                        WallSize_SP_RC_DRILLED.Add(1)
                        WallSize_SP_RC_DRILLED.Add(1.2)
                        WallSize_SP_RC_DRILLED.Add(1.5)
                    End If
                    If WallSize_SECANT.Count = 0 Then
                        WallSize_SecantOverlap = 0.15
                        WallSize_SECANT.Add(0.6)
                        WallSize_SECANT.Add(0.9)
                        WallSize_SECANT.Add(1)
                        WallSize_SECANT.Add(1.2)
                    End If
                    If WallSize_DIAPHRAGM.Count = 0 Then
                        WallSize_DIAPHRAGM.Add(0.6)
                        WallSize_DIAPHRAGM.Add(0.7)
                        WallSize_DIAPHRAGM.Add(0.9)
                        WallSize_DIAPHRAGM.Add(1)
                        WallSize_DIAPHRAGM.Add(1.2)
                        WallSize_DIAPHRAGM.Add(1.5)
                    End If
                End If

            End If

        End Sub

        ''' <summary>
        ''' Returns a new list, so callers can scale or sort it without touching the options. Wall
        ''' types other than 0, 2, 3 and 4 leave wsize as Nothing and fall through to the final
        ''' Nothing.
        ''' </summary>
        Public Function ReturnPrefferedWallSizeArray(ByRef MyWallType As Integer, DxUnits As Boolean, ByRef MyI As ProjectInformation) As List(Of Double)
            'WallSizeType=0, means use typical 
            'WallsizeType=1, means within limits
            'MyWall must be evaluated to obtain wall type etc.
            Select Case Me.WallDiameterSizeType
                Case WallDiameter_Default
                    Return Nothing
                Case WallDiameter_WithinLimits
                    Dim wsize As List(Of Double) = Nothing
                    Select Case MyWallType
                        Case 0
                            If WallSize_SP_HOLE Is Nothing Then Return Nothing
                            If WallSize_SP_HOLE.Count = 0 Then Return Nothing
                            wsize = New List(Of Double) : wsize.AddRange(WallSize_SP_HOLE)
                        Case 2, 3
                            If WallSize_SECANT Is Nothing Then Return Nothing
                            If WallSize_SECANT.Count = 0 Then Return Nothing
                            wsize = New List(Of Double) : wsize.AddRange(WallSize_SECANT)
                        Case 4
                            If WallSize_DIAPHRAGM Is Nothing Then Return Nothing
                            If WallSize_DIAPHRAGM.Count = 0 Then Return Nothing
                            wsize = New List(Of Double) : wsize.AddRange(WallSize_DIAPHRAGM)
                    End Select
                    If Not wsize Is Nothing Then
                        ' DxUnits multiplies every size by MyI.ConvLD.
                        If DxUnits Then : ListMultiplyByVal(wsize, MyI.ConvLD)
                        End If
                        Return wsize
                    End If
                Case Else
                    Return Nothing
            End Select

            Return Nothing
        End Function

        ''' <summary>
        ''' Returns the first entry strictly larger than SizeL, which is the smallest one only if
        ''' the list is sorted ascending. It returns -1 when the list is Nothing, empty, or has no
        ''' larger entry. For example, with 0.6, 0.9, 1.2: SizeL 0.9 gives 1.2, and 1.5 gives -1.
        ''' </summary>
        Public Shared Function ReturnSmallestSizeThatFits(ByRef SizeL As Double, ByRef MySortedSizes As List(Of Double)) As Double
            If MySortedSizes Is Nothing Then Return -1
            If MySortedSizes.Count = 0 Then Return -1

            For i = 0 To MySortedSizes.Count - 1
                If SizeL < MySortedSizes(i) Then : Return MySortedSizes(i)
                End If
            Next

            Return -1
        End Function

    End Class

    ''' <summary>
    ''' Result of one analyzed combination: moment, reaction, support elevations, per-wall lengths,
    ''' displacement, cost, and the redesigned wall, tiebacks, struts and support factors when
    ''' redesign ran.
    ''' </summary>
    Public Class DesignSectionSummaryMultSupport
        Public Mmax As Double
        Public Rmax As Double
        Public ELsp As List(Of Double)
        Public Lwall As List(Of Double)
        Public DXmax As Double
        Public MaxCost As Double
        Public MyOptWall As MOD_Walls.Wall
        Public MyTiebacks() As MOD_Tiebacks.Tieback
        Public MyStruts() As MOD_Struts.Strut
        Public Lfree As List(Of Double)
        Public SPindx As List(Of Integer)
        Public Lfix As List(Of Double)

        ''' <summary>
        ''' Creating the lists here lets PerformSingleIteration and CopyTo append to them without
        ''' checking for Nothing.
        ''' </summary>
        Public Sub New()
            ELsp = New List(Of Double)
            Lwall = New List(Of Double)
            Lfree = New List(Of Double)
            SPindx = New List(Of Integer)
            Lfix = New List(Of Double)
        End Sub

        'VERY IMPORTANT.
        'ASSIGNMENT IS FORBIDEN AS IT CAUSES MAJOR BUG FOR ARRAYS AND COLLECTIONS!
        Public Sub CopyTo(ByRef D2 As DesignSectionSummaryMultSupport)
            ' Replaces the caller's D2 with a new object through ByRef, then appends copies of
            ' every list, so D2 shares no list with this instance.
            D2 = New DesignSectionSummaryMultSupport
            D2.Mmax = Mmax
            D2.Rmax = Rmax
            D2.ELsp.AddRange(Me.ELsp)
            D2.Lwall.AddRange(Me.Lwall)
            D2.DXmax = DXmax
            D2.MaxCost = MaxCost
            If MyOptWall IsNot Nothing Then : CopyWallSection(MyOptWall, D2.MyOptWall, True, False, False)
            End If
            If MyTiebacks IsNot Nothing Then : TiebackCopyArray(MyTiebacks, D2.MyTiebacks)
            End If
            If MyStruts IsNot Nothing Then : StrutArrayCopy(MyStruts, D2.MyStruts)
            End If
            D2.Lfree.AddRange(Lfree)
            D2.SPindx.AddRange(SPindx)
            D2.Lfix.AddRange(Lfix)
        End Sub

        ''' <summary>
        ''' Exchanges contents through a temporary using three CopyTo calls. D1 and D2 each end up
        ''' as new objects, and with ByRef arguments those replace the caller's references.
        ''' </summary>
        Public Shared Sub Swap(ByRef D1 As DesignSectionSummaryMultSupport, ByRef D2 As DesignSectionSummaryMultSupport)
            Dim myDummy As New DesignSectionSummaryMultSupport
            D1.CopyTo(myDummy) : D2.CopyTo(D1) : myDummy.CopyTo(D2)
        End Sub

    End Class

    ''' <summary>
    ''' Search range and spacing and angle options for one varied support. The support is identified
    ''' by SupportIndex.
    ''' </summary>
    Public Class SupportOptimizeVariation
        Public UseElevation As Boolean 'if true, use coordinates, else, below ground level (or below top of wall)
        ''' <summary>
        ''' With UseElevation these are elevations. Otherwise they are depths subtracted from the
        ''' wall top. The search list runs downward from TOPZ to BOTZ.
        ''' </summary>
        Public TOPZ, BOTZ As Double

        ''' <summary>
        ''' -1 means the variation is tied to no support, and the multi-support search skips it.
        ''' </summary>
        Public SupportIndex As Integer = -1
        ''' <summary>
        ''' Holds one of the three HOR_Spacing constants below.
        ''' </summary>
        Public HorSpacingType As Integer
        Public Const HOR_Spacing_Initial As Integer = 0
        Public Const HOR_Spacing_AttachToPileSpacing As Integer = 1
        Public Const HOR_Spacing_InvestigateWithinLimits As Integer = 2
        Public HOR_SpacingMin As Double
        Public HOR_SpacingMax As Double
        Public HOR_SpacingInterval As Double

        Public HOR_SpacingMinStruts As Double
        Public HOR_SpacingMaxStruts As Double
        Public HOR_SpacingIntervalStruts As Double


        ''' <summary>
        ''' Holds TB_AngleType_Default or TB_AngleType_WithinLimits. The minimum, maximum and step
        ''' default to 15, 25 and 1.
        ''' </summary>
        Public TiebackAngleType As Integer
        Public Const TB_AngleType_Default As Integer = 0
        Public Const TB_AngleType_WithinLimits As Integer = 1
        Public TB_ANGLE_MIN As Double = 15
        Public TB_ANGLE_MAX As Double = 25
        Public TB_ANGLE_STEP As Double = 1


        ''' <summary>
        ''' Field-by-field copy with no shared references, used by CopySupportVariations.
        ''' </summary>
        Public Function Clone() As SupportOptimizeVariation
            Dim res As New SupportOptimizeVariation
            res.UseElevation = Me.UseElevation
            res.TOPZ = Me.TOPZ
            res.BOTZ = Me.BOTZ
            res.SupportIndex = Me.SupportIndex
            res.HorSpacingType = Me.HorSpacingType
            res.HOR_SpacingInterval = Me.HOR_SpacingInterval
            res.HOR_SpacingIntervalStruts = Me.HOR_SpacingIntervalStruts
            res.HOR_SpacingMax = Me.HOR_SpacingMax
            res.HOR_SpacingMaxStruts = Me.HOR_SpacingMaxStruts
            res.HOR_SpacingMin = Me.HOR_SpacingMin
            res.HOR_SpacingMinStruts = Me.HOR_SpacingMinStruts

            res.TiebackAngleType = Me.TiebackAngleType
            res.TB_ANGLE_MAX = Me.TB_ANGLE_MAX
            res.TB_ANGLE_MIN = Me.TB_ANGLE_MIN
            res.TB_ANGLE_STEP = Me.TB_ANGLE_STEP


            Return res
        End Function

        ''' <summary>
        ''' Builds the descending elevation list for one support. BOTZ, or the wall top minus BOTZ,
        ''' is appended when the stepping did not land on it exactly. For example, TOPZ -2, BOTZ -7
        ''' and step 2 give -2, -4, -6, -7. Relative depths 2 to 5 on a wall top of 10 with step 1
        ''' give 8, 7, 6, 5. If TOPZ lies below BOTZ, the loop adds nothing and the list holds only
        ''' the bottom value.
        ''' </summary>
        Public Function GenerateListOfElevations(ByRef MyWallTop As Double, ByRef EL_STEP As Double) As List(Of Double)
            Dim response As New List(Of Double)
            ' A zero step would never advance the loop, so it is replaced using the global
            ' project's unit system. Because EL_STEP is ByRef, the replacement reaches the
            ' caller's variable.
            If EL_STEP = 0 Then
                If Project3D.GeneralInfo.UnitSystem = 1 Then : EL_STEP = 1
                Else : EL_STEP = 0.5
                End If
            End If
            If UseElevation Then
                ' The step is forced negative so the list always runs downward, whatever the sign
                ' of the stored step.
                For EL = TOPZ To BOTZ Step -Math.Abs(EL_STEP)
                    response.Add(EL)
                Next
                If Not response.Contains(BOTZ) Then : response.Add(BOTZ)
                End If
            Else
                For EL = MyWallTop - TOPZ To MyWallTop - BOTZ Step -Math.Abs(EL_STEP)
                    response.Add(EL)
                Next
                If Not response.Contains(MyWallTop - BOTZ) Then : response.Add(MyWallTop - BOTZ)
                End If
            End If

            Return response
        End Function

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Runs only when the pile spacing interval is 0. It then sets both the pile spacing trio
        ''' and the strut spacing trio for the unit system. A nonzero interval leaves every spacing
        ''' as stored.
        ''' </summary>
        Public Sub ResetSpacingsIfZero(ByRef MyI As ProjectInformation)
            If HOR_SpacingInterval = 0 Then
                If MyI.UnitSystem = 1 Then
                    HOR_SpacingInterval = 0.25
                    HOR_SpacingMax = 8
                    HOR_SpacingMin = 5

                    HOR_SpacingIntervalStruts = 1
                    HOR_SpacingMaxStruts = 25
                    HOR_SpacingMinStruts = 15
                Else
                    HOR_SpacingInterval = 0.1
                    HOR_SpacingMax = 2.5
                    HOR_SpacingMin = 1.5

                    HOR_SpacingIntervalStruts = 0.25
                    HOR_SpacingMaxStruts = 8
                    HOR_SpacingMinStruts = 5
                End If
            End If
        End Sub


    End Class

    ''' <summary>
    ''' Wraps an integer list so it can be an array element. Each instance creates its own list.
    ''' </summary>
    Public Class ListOfListOfInt
        Public VAL As List(Of Integer)
        Public Sub New()
            VAL = New List(Of Integer)
        End Sub
    End Class
    ''' <summary>
    ''' Wraps a double list. One instance holds either a single elevation search list or one
    ''' combination of support elevations.
    ''' </summary>
    Public Class ListOfListOfDouble
        Public VAL As List(Of Double)
        Public Sub New()
            VAL = New List(Of Double)
        End Sub
    End Class

    ''' <summary>
    ''' Work packet for one worker thread. It holds the thread's private section copy, its block of
    ''' combinations, the shared search inputs, and an optional scratch writer.
    ''' </summary>
    Public Class DSmultiThreader
        Public ProgressBar1 As ProgressBar
        Public DS As DesignSection
        Public valCombs As New List(Of ListOfListOfDouble)
        Public ProcessorID, ProcessorNumber As Integer
        Public StartValCombNumber As Integer

        Public Shared TaskToBeCompleted As New List(Of Integer)
        ''' <summary>
        ''' Shared count of finished combinations across all workers. It is reset by
        ''' PerformMultiThreadIterations, advanced through Interlocked by CalculateForThread, and
        ''' polled by CheckForThreadCalcsToFinish.
        ''' </summary>
        Public Shared CurrentTotal As Integer = 0
        ''' <summary>
        ''' Cursor for GetValCombs and movetonext. It starts at -1, so movetonext must run before
        ''' the first read.
        ''' </summary>
        Public i As Integer
        ''' <summary>
        ''' True while more combinations remain after the cursor. movetonext sets it False once the
        ''' cursor reaches the last index.
        ''' </summary>
        Public EndIterations As Boolean
        Public PBAR As New ProgressBar
        Public My_Scratch As ScratchWriter
        Public DexcBelow As Double
        Public dsindex As Integer
        Public iSUP As New List(Of Integer)
        Public OptShowMSG As Boolean
        Public valSupStages() As ListOfListOfInt
        Public pbarbase As Integer

        Public Sub New()
        End Sub
        ''' <summary>
        ''' Copies the source section into the packet's own DS and keeps references to the shared
        ''' inputs. A scratch writer is created only when OptDoNotWriteScratch is False, numbered
        ''' ProcessorNumber2 + 1 and writing to OPT_DS_&lt;number&gt;.txt.
        ''' </summary>
        Public Sub New(ByRef ProcessorNumber2 As Integer, ByRef valcomb2 As List(Of ListOfListOfDouble), ByRef set_ds As DesignSection, ByRef dexcbelow2 As Double,
                       ByRef DSindex2 As Integer, ByRef OptShowMSG2 As Boolean, ByRef iSUP2 As List(Of Integer), ByRef valSupStages2() As ListOfListOfInt, ByRef pbarbase2 As Integer, OptDoNotWriteScratch As Boolean, ByRef P3 As Project3D_Deep)
            Dim strappend As String = "OPT_DS_" & CStr(ProcessorID) & ".txt"
            ProcessorNumber = ProcessorNumber2
            valCombs = valcomb2
            set_ds.Copy_DesignSection(DS, True, True, True, True, True, True, True, True, True, True, False, True, True, P3)
            ' The existing comment gives the reason. Each worker's copy has structural design
            ' switched on.
            DS.DoNotPerformStructuralDesign = False 'when multi-threading, we assume that calculations will be performed
            i = -1
            EndIterations = True
            strappend = "OPT_DS_" & ProcessorNumber2 & ".txt"
            If OptDoNotWriteScratch Then
                My_Scratch = Nothing
            Else
                My_Scratch = New ScratchWriter(ProcessorNumber2 + 1, strappend)
                My_Scratch.IgnoreWrite = True
            End If
            DexcBelow = dexcbelow2

            dsindex = DSindex2
            OptShowMSG = OptShowMSG2
            iSUP = iSUP2
            valSupStages = valSupStages2

            pbarbase = pbarbase2
        End Sub
        ''' <summary>
        ''' Does nothing when the packet has no scratch writer, which is the case for every packet
        ''' PerformMultiThreadIterations creates.
        ''' </summary>
        Public Sub My_scratchStartFile()
            If Not My_Scratch Is Nothing Then : My_Scratch.StartFile("Optimization thread " & CStr(ProcessorNumber))
            End If
        End Sub
        Public Sub My_scratchClosefile()
            If Not My_Scratch Is Nothing Then : My_Scratch.CloseFile()
            End If
        End Sub

        ''' <summary>
        ''' Receives the ManagedThreadId of the thread that runs this packet.
        ''' </summary>
        Public Sub setProcessor(ByRef iΑ As Integer)
            ProcessorID = iΑ
        End Sub
        ''' <summary>
        ''' These accessors return Object, so callers must convert the result back to its type.
        ''' </summary>
        Public Function GetPbarbase() As Object
            Return Me.pbarbase
        End Function
        Public Function GetiSUP() As Object
            Return Me.iSUP
        End Function
        Public Function GetOptShowMSG() As Object
            Return Me.OptShowMSG
        End Function
        Public Function GetvalSupStages() As Object
            Return Me.valSupStages
        End Function

        Public Function GetDexcBelow() As Object
            Return Me.DexcBelow
        End Function

        Public Function Getmy_scratch() As Object
            Return Me.My_Scratch
        End Function
        ''' <summary>
        ''' Returns the combination at cursor i. Before the first movetonext, i is -1.
        ''' </summary>
        Public Function GetValCombs() As Object
            Return valCombs(i)
        End Function

        Public Function GetDS() As Object
            Return DS
        End Function
        Public Function GetDSindex() As Object
            Return dsindex
        End Function

        Public Function getProcessor() As Object
            Return ProcessorID
        End Function

        Public Function getValcombsCount() As Object
            Return valCombs.Count
        End Function

        ''' <summary>
        ''' Advances the cursor and the shared progress value. For example, with three combinations
        ''' the calls return True, True, and False at index 2.
        ''' </summary>
        Public Function movetonext() As Object
            GlobalPBARvalue += 1
            i += 1
            If i = valCombs.Count - 1 Then : EndIterations = False
            End If
            Return EndIterations
        End Function

    End Class

    ''' <summary>
    ''' Extends every combination in L1 by each value of L2, in L1-major order, and replaces the
    ''' caller's L1 with the new list through ByRef. An empty L1 is seeded with one single-value
    ''' combination per L2 entry, and an empty L2 leaves L1 unchanged. For example, (a), (b) with x,
    ''' y, z give six combinations, from (a, x) through (b, z).
    ''' </summary>
    Public Sub AddCombinationsFromL2toL1(ByRef L1 As List(Of ListOfListOfDouble), ByRef L2 As List(Of Double))
        If L1.Count > 0 Then
            If L2.Count > 0 Then

                Dim L3 As New List(Of ListOfListOfDouble)
                For i = 0 To L1.Count - 1
                    For j = 0 To L2.Count - 1
                        Dim v As New ListOfListOfDouble
                        v.VAL.AddRange(L1(i).VAL) : v.VAL.Add(L2(j))
                        L3.Add(v)
                    Next
                Next
                L1 = L3
            End If
        Else
            For i = 0 To L2.Count - 1
                Dim ser As New ListOfListOfDouble : ser.VAL.Add(L2(i)) : L1.Add(ser)
            Next
        End If
    End Sub

    ''' <summary>
    ''' One-support trial result. It is a structure, so adding it to DELS stores a copy, while
    ''' arrays and lists inside are still shared references. Lfree, SPindx and Lfix stay Nothing
    ''' unless the redesign path ran SetSupportFactorsLengths.
    ''' </summary>
    Public Structure DesignSectionSummaryOneSupport
        Dim Mmax As Double
        Dim Rmax As Double
        Dim ELsp As Double
        Dim Lwall As Double
        Dim DXmax As Double
        Dim MaxCost As Double
        Dim MyOptWall As MOD_Walls.Wall
        Dim MyTiebacks() As MOD_Tiebacks.Tieback
        Dim MyStruts() As MOD_Struts.Strut

        Dim Lfree As List(Of Double)
        Dim SPindx As List(Of Integer)
        Dim Lfix As List(Of Double)
    End Structure

End Module
End Namespace
