' Runs serviceability and detailing checks for reinforced concrete walls and writes the outcomes
' into the wall, wall-element and result objects passed in by reference. The crack routines scan
' one stage column of an FIS array for its largest entry. They use the moment sign at that row to
' pick the tensioned side, pass both to ConcreteCode.CrackWidth, and store the width, pass flag
' and side for that stage. The summary routine later reads those per-stage arrays, together with
' the wall elements tied to the same wall index, into a string grid, so the crack checks must run
' before it. The shear routines compare a diaphragm's spacing Sv and bar diameter against limits
' from ConcreteCode or the GFRP code, for one diaphragm, one slab, each stage of a wall element,
' or all slabs folded into one envelope.
Option Explicit On
Imports DEEPEX2014.MOD_Materials
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MOD_WallEnums
Imports DEEPEX2014.MOD_Walls
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MOD_ConcreteCode
Imports DEEPEX2014.MOD_WallResults
Imports DEEPEX2014.MOD_WallElements
Imports DEEPEX2014.MOD_WallTemplate
Imports DEEPEX2014.MOD_GRPD_Design_Codes


Namespace DEEPEX2014
''' <summary>
''' Holds nothing but the ConcreteCalcsDeepEX class, whose members are all Shared and called without
''' an instance.
''' </summary>
Module MOD_ConcreteCalcsDeepEX
    ''' <summary>
    ''' Keeps no fields, so no state survives between calls; every result travels through the ByRef
    ''' arguments.
    ''' </summary>
    Public Class ConcreteCalcsDeepEX
        '----------------------------------------------------------------------------
        '   Subroutines and functions related to software and code specific calculations
        '   all the calculations are performed in the Metric Unit ( N, N-m, MPa, mm)
        '----------------------------------------------------------------------------
        ''' <summary>
        ''' Carries out the crack width examination in the reinforced concrete wall
        ''' </summary>
        Public Shared Sub ExamineCrackWidthsWall(ByRef MyWsec As Wall,
                                                 ByRef MyN As Integer, ByRef CC As ConcreteCode,
                                                 ByRef echo As String, ByRef MyI As ProjectInformation,
                                                 ByRef DurationIsLongB As Boolean, ByRef DS As DesignSection,
                                                 ByRef MyW As WallResults, ByRef MCONC() As StructuralMaterial,
                                                 ByRef MREB() As StructuralMaterial)
            '--------------------------------------------------------------------------
            '   Subroutine to examine crack widths in a reinforced concrete wall
            '--------------------------------------------------------------------------
            Dim RectB As Boolean
            ' Stays False when no FIS entry is positive, so the check then defaults to tension on
            ' the right side.
            Dim TensionOnLeftSideB As Boolean = False
            ' RectB is True only for the three cantilever wall types and False for double-fixed
            ' walls; any other wall type leaves it at its default of False before it is passed to
            ' CrackWidth.
            Select Case MyWsec.WallType
                Case WallTypeConstants._LeftCantilever,
                     WallTypeConstants._RightCantilever,
                     WallTypeConstants._DoubleCantilever
                    RectB = True
                Case WallTypeConstants._DoubleFixed
                    RectB = False
            End Select
            ' MyIndex also picks the section: RES.SlabIndex maps the governing row to the
            ' diaphragm handed to CrackWidth, together with CrackIsGoodB, which is then stored as
            ' the stage's pass flag.
            Dim dummy, MyIndex As Integer
            ' The scan starts from 0 with a strict greater-than, so only positive values are
            ' picked and the first row wins on ties; e.g. FIS values 0.4, 0.9, 0.9 at stage MyN
            ' give FISmax 0.9 at row 1. If none is positive, MyIndex stays 0 and FISmax stays 0.
            Dim FISmax As Double = 0
            Dim CrackIsGoodB As Boolean
            ' Find the FIS of the internal forces at this stage that most impact the crack width
            For dummy = 0 To MyW.RES.FIS.GetUpperBound(0)
                If MyW.RES.FIS(dummy, MyN) > FISmax Then
                    FISmax = MyW.RES.FIS(dummy, MyN)
                    ' A non-negative moment at the governing row counts as tension on the left
                    ' face; a negative one as tension on the right face.
                    If MyW.RES.M(dummy, MyN) >= 0 Then
                        TensionOnLeftSideB = True
                    Else
                        TensionOnLeftSideB = False
                    End If
                    ' Index of the impacting FIS
                    MyIndex = dummy
                End If
            Next
            ' Calculate the crack width if needed
            Dim CrackWidth As Double = CC.CrackWidth(CC, MyWsec.Diaphragm(MyW.RES.SlabIndex(MyIndex)), RectB,
                                                     TensionOnLeftSideB, FISmax, MyI,
                                                     DurationIsLongB, echo, CrackIsGoodB, DS, MREB)
            ' Assign the results
            MyW.RES.Crack_Checked(MyN) = True
            ' Only slot MyN of each crack array is written; other stages keep whatever earlier
            ' calls put there. Crack_IsTop holds the left-side flag, which the summary table shows
            ' as left-side reinforcement.
            MyW.RES.Crack_IsTop(MyN) = TensionOnLeftSideB
            MyW.RES.Crack_Good(MyN) = CrackIsGoodB
            MyW.RES.Crack_Width(MyN) = CrackWidth
        End Sub
        ''' <summary>
        ''' Same governing-FIS search as ExamineCrackWidthsWall, but over the element's own FIS and
        ''' MI arrays, and the section passed to CrackWidth is always the first diaphragm of WSEC
        ''' whichever row governs. Results go into the element's per-stage crack arrays at MyN,
        ''' which GenerateSummaryTable_CrackWidths later merges with the wall's own results.
        ''' </summary>
        Public Shared Sub ExamineCrackWidthsWallElement(ByRef MyW As WallElement,
                                                        ByRef MyN As Integer, ByRef CC As ConcreteCode,
                                                        ByRef echo As String, ByRef MyI As ProjectInformation,
                                                        ByRef DurationIsLongB As Boolean, ByRef DS As DesignSection, ByRef WSEC As Wall,
                                                        ByRef MCONC() As StructuralMaterial, ByRef MREB() As StructuralMaterial)
            '--------------------------------------------------------------------------
            '   Subroutine to examine crack widths in a reinforced concrete wall
            '--------------------------------------------------------------------------
            Dim RectB As Boolean
            Dim TensionOnLeftSideB As Boolean = False
            ' The wall type comes from WSEC, not from the element; types other than the four
            ' listed leave RectB False.
            Select Case WSEC.WallType
                Case WallTypeConstants._LeftCantilever,
                     WallTypeConstants._RightCantilever,
                     WallTypeConstants._DoubleCantilever
                    RectB = True
                Case WallTypeConstants._DoubleFixed
                    RectB = False
            End Select
            Dim dummy, MyDiaphIndex As Integer
            Dim FISmax As Double = 0
            Dim CrackIsGoodB As Boolean
            ' Find the FIS of the internal forces at this stage that most impact the crack width
            For dummy = 0 To MyW.FIS.GetUpperBound(0)
                ' Only a positive FIS replaces the running maximum, and on ties the first row is
                ' kept.
                If MyW.FIS(dummy, MyN) > FISmax Then
                    FISmax = MyW.FIS(dummy, MyN)
                    ' MI plays the role that RES.M plays for whole walls: its sign at the
                    ' governing row sets the tensioned side.
                    If MyW.MI(dummy, MyN) >= 0 Then
                        TensionOnLeftSideB = True
                    Else
                        TensionOnLeftSideB = False

                    End If
                    ' Index of the impacting FIS
                    MyDiaphIndex = dummy
                End If
            Next
            ' Calculate the crack width if needed
            Dim CrackWidth As Double = CC.CrackWidth(CC, WSEC.Diaphragm(0), RectB, TensionOnLeftSideB, FISmax, MyI,
                                                     DurationIsLongB, echo, CrackIsGoodB, DS, MREB)
            ' Assign the results
            MyW.Crack_Checked(MyN) = True
            ' True here is shown as left-side reinforcement in the summary table.
            MyW.Crack_IsTop(MyN) = TensionOnLeftSideB
            MyW.Crack_Good(MyN) = CrackIsGoodB
            MyW.Crack_Width(MyN) = CrackWidth
        End Sub
        '----------------------------------------------------------------------------------------------------------
        ' DataGridView utilities
        '----------------------------------------------------------------------------------------------------------
        Public Shared Sub GenerateSummaryTable_CrackWidths(ByRef MyW As WallResults, ByRef DS As DesignSection,
                                                           ByRef S(,) As String, ByRef IncludeHeadersB As Boolean, ByRef Windex As Integer,
                                                           ByRef OptionIncludeWallElementsB As Boolean)
            ' col is used as the row index of S; the first index of S is the column, 0 to 6.
            Dim col, RowOffset As Integer, MaxRow As Integer
            Dim CheckN As Integer
            Dim MaxW As Double, MaxFIS As Double
            Dim MaxTOP As String, GoodS As String, GoodOverall As String
            ' FoundONCEB marks that the wall's own check gave numbers for this stage; FoundONE
            ' marks that a wall element changed the row. Both are reset for each stage.
            Dim FoundONCEB As Boolean = False
            ' Cross section with NS stages.

            MaxRow = MyW.RES.Crack_Checked.GetUpperBound(0)

            ' Dimension the table so to be able to include the headers row
            If IncludeHeadersB Then
                ' With headers, stage k lands in row k + 1; without them, in row k.
                RowOffset = 1
            End If
            ' Seven columns by one row per stage plus an optional header row; e.g. 4 stages
            ' (MaxRow 3) with headers give rows 0 to 4. ReDim discards any earlier content of S.
            ReDim S(6, MaxRow + RowOffset)
            ' The results need to be converted into a string
            Dim FoundONE As Boolean = False
            If IncludeHeadersB Then
                S(0, 0) = "Stage"
                S(1, 0) = "Checked"
                S(2, 0) = "Adequate"
                S(3, 0) = "max FIS"
                S(4, 0) = "Calc. Crack Width (mm)"
                S(5, 0) = "Max. permitted (mm)"
                S(6, 0) = "Reinforcement side"
            End If
            For CheckN = 0 To MaxRow
                FoundONE = False
                FoundONCEB = False
                col = CheckN + RowOffset
                ' The stage name is written for every row, including stages where the base wall is
                ' inactive.
                S(0, col) = DS.Staging(0).S(CheckN).Name
                ' When the base wall is inactive at this stage, every result column is N/A and the
                ' wall-element pass is skipped.
                If Not DS.BaseWallIsActive(0, CheckN) Then
                    col = CheckN + RowOffset
                    S(1, col) = ("N/A")
                    S(2, col) = ("N/A")
                    S(3, col) = ("N/A")
                    S(4, col) = ("N/A")
                    S(5, col) = ("N/A")
                    S(6, col) = ("N/A")
                Else
                    ' For an active but unchecked stage, all result columns start as N/A; the
                    ' wall-element pass below can still overwrite columns 1 to 4 and 6.
                    If Not MyW.RES.Crack_Checked(CheckN) Then
                        S(1, col) = ("N/A")
                        S(2, col) = ("N/A")
                        S(3, col) = ("N/A")
                        S(4, col) = ("N/A")
                        S(5, col) = ("N/A")
                        S(6, col) = ("N/A")
                    Else
                        ' LangNumber 1 selects the Italian texts; any other value gives English.
                        If LangNumber = 1 Then
                            S(1, col) = ("Si")
                        Else
                            S(1, col) = ("Yes")
                        End If
                        If LangNumber = 1 Then
                            If MyW.RES.Crack_Good(CheckN) = True Then
                                S(2, col) = ("Verifica soddisfatta")
                            Else
                                S(2, col) = ("VERIFICA NON SODDISFATTA")
                            End If
                        Else
                            If MyW.RES.Crack_Good(CheckN) = True Then
                                S(2, col) = ("Good")
                            Else
                                S(2, col) = ("NOT GOOD")
                            End If
                        End If
                        ' FIS and width are rounded to three decimals; the width is in mm under
                        ' the class's metric convention.
                        S(3, col) = CStr(Math.Round(MyW.RES.FISmaxST(CheckN), 3))
                        S(4, col) = CStr(Math.Round(MyW.RES.Crack_Width(CheckN), 3))
                        ' The permitted width follows the stage's long-term flag: the short-term
                        ' limit when it is False, the long-term limit otherwise.
                        If DS.Staging(0).S(CheckN).UseLongTermConditions = False Then
                            S(5, col) = CStr(DS.Crack_AllowWidth_ShortTerm)
                        Else
                            S(5, col) = CStr(DS.Crack_AllowWidth_LongTerm)
                        End If
                        If LangNumber = 1 Then
                            If MyW.RES.Crack_IsTop(CheckN) = True Then
                                S(6, col) = ("Sx")
                            Else
                                S(6, col) = ("Dx")
                            End If
                        Else
                            If MyW.RES.Crack_IsTop(CheckN) = True Then
                                S(6, col) = ("Left side R")
                            Else
                                S(6, col) = ("Right side R")
                            End If
                        End If
                        FoundONCEB = True
                    End If
                    ' Include the max crack width in the wall elements
                    If OptionIncludeWallElementsB = True Then
                        ' Any exception raised in the element pass is caught and ignored, so the
                        ' row keeps whatever was written up to that point.
                        Try
                            ' -1 acts as a floor, so the first qualifying element width, even 0,
                            ' replaces it when the wall itself gave no result.
                            MaxW = -1
                            MaxFIS = -1
                            ' GoodOverall is kept as the text of a Boolean and turned back into
                            ' one with CBool below.
                            GoodOverall = True.ToString
                            ' The side text starts as the wall's own entry, possibly N/A, and is
                            ' replaced only by a wider element.
                            MaxTOP = S(6, col)
                            ' With no wall elements at all, Continue For moves straight to the
                            ' next stage and the row keeps the wall-only values.
                            If DS.WallElements.Count = 0 Then
                                Continue For
                            End If
                            ' Seed the envelope with the wall's own result so an element wins only
                            ' if it is wider.
                            If FoundONCEB Then
                                MaxW = MyW.RES.Crack_Width(CheckN)
                                MaxFIS = MyW.RES.FISmaxST(CheckN)
                                GoodOverall = CStr(MyW.RES.Crack_Good(CheckN))
                            End If
                            Dim J As Integer
                            For J = 0 To DS.WallElements.Count - 1
                                ' Only elements attached to the wall at Windex that are active at
                                ' this stage and have service stresses take part.
                                If DS.WallElements(J).WallIndex = Windex Then
                                    If DS.WallElements(J).IsActive(CheckN) And DS.WallElements(J).ServiceStressesExistB(CheckN) Then
                                        ' The widest element sets the width and side and lifts FIS
                                        ' to the largest value seen; e.g. wall 0.12, element A
                                        ' 0.18 and element B 0.10 leave width 0.18 with A's side.
                                        If DS.WallElements(J).Crack_Width(CheckN) > MaxW Then
                                            MaxW = DS.WallElements(J).Crack_Width(CheckN)
                                            MaxFIS = Math.Max(MaxFIS, DS.WallElements(J).FISmaxST(CheckN))
                                            If LangNumber = 1 Then
                                                If DS.WallElements(J).Crack_IsTop(CheckN) = True Then
                                                    MaxTOP = ("Sx")
                                                Else
                                                    MaxTOP = ("Dx")
                                                End If
                                            Else
                                                If DS.WallElements(J).Crack_IsTop(CheckN) = True Then
                                                    MaxTOP = ("Left side R")
                                                Else
                                                    MaxTOP = ("Right side R")
                                                End If
                                            End If
                                            FoundONE = True
                                        End If
                                        ' Any failing element marks the whole stage NOT GOOD even
                                        ' when it is not the widest; in the example above, B
                                        ' failing gives NOT GOOD with width 0.18.
                                        If DS.WallElements(J).Crack_Good(CheckN) = 0 Then
                                            GoodOverall = False.ToString
                                            MaxW = Math.Max(MaxW, DS.WallElements(J).Crack_Width(CheckN))
                                            MaxFIS = Math.Max(MaxFIS, DS.WallElements(J).FISmaxST(CheckN))
                                            FoundONE = True
                                        End If
                                    End If
                                End If
                            Next
                            ' Columns 1 to 4 and 6 are rewritten only when an element took part;
                            ' column 5, the permitted width, keeps what the wall pass wrote, which
                            ' is N/A if the wall was not checked.
                            If FoundONE = True Then
                                If LangNumber = 1 Then
                                    S(1, col) = ("Si")
                                Else
                                    S(1, col) = ("Yes")
                                End If
                                If CBool(GoodOverall) = False Then
                                    If LangNumber = 1 Then
                                        GoodS = ("VERIFICA NON SODDISFATTA")
                                    Else
                                        GoodS = ("NOT GOOD")
                                    End If
                                Else
                                    If LangNumber = 1 Then
                                        GoodS = ("Verifica soddisfatta")
                                    Else
                                        GoodS = ("Good")
                                    End If
                                End If
                                S(2, col) = (GoodS)
                                S(3, col) = CStr(Math.Round(MaxFIS, 3))
                                S(4, col) = CStr(Math.Round(MaxW, 3))
                                S(6, col) = (MaxTOP)
                            End If
                        Catch ex As Exception
                        End Try
                    End If
                End If
            Next
        End Sub

        '----------------------------------------------------------------------------------------------------------
        ' wall element evaluations
        '----------------------------------------------------------------------------------------------------------
        Public Shared Sub ExamineWallShearSpacing(ByRef Wsec As Wall, ByRef MyI As ProjectInformation, ByRef ExamineSeismicB As Boolean, ByRef MyC As ConcreteCode, ByRef W As WallBeamResults)
            '---------------------------------------------------------------------------------------------
            '   Examine the maximum shear reinforcement spacing, minimum spacing and minimum diameter
            '---------------------------------------------------------------------------------------------
            Dim MaxSv, MinSv, MinRsize As Double
            ' Placeholder value for the min shear reinf. spacing
            Dim CheckB As Boolean = True
            ' Copies the wall's GFRP flag onto the first diaphragm before that diaphragm is handed
            ' to the code routines below.
            Wsec.Diaphragm(0).UseGFRP = Wsec.UseGFRP
            ' The minimum spacing defaults to four bar diameters; e.g. Rv.D of 12 mm gives 48 mm.
            MinSv = Wsec.Diaphragm(0).Rv.D * 4
            ' CheckB is passed to ReturnMaxSpacing and is False for double-fixed walls and RC
            ' footings.
            If Wsec.WallType = WallTypeConstants._DoubleFixed Or Wsec.WallType = WallTypeConstants._RCfootings Then
                CheckB = False
            End If
            MaxSv = CDbl(MyC.ReturnMaxSpacing(MyC.Index, Wsec.Diaphragm(0), ExamineSeismicB, MyI, CheckB, MyC))
            ' For GFRP walls, both limits are replaced by the GFRP design code values, overriding
            ' the two computed above.
            If Wsec.UseGFRP Then
                MinSv = GFRP_DesignCode.MinShearReinSpacing(Wsec.Diaphragm(0), MyI)
                MaxSv = GFRP_DesignCode.MaxShearReinfSpacing(Wsec.Diaphragm(0), MyI)
            End If
            W.Shear_MaxSpaceV = MaxSv
            W.Shear_MinSpaceV = MinSv
            ' Both bounds are inclusive: with MinSv 48 and MaxSv 300, an Sv of 48, 200 or 300
            ' passes and 40 fails.
            If Wsec.Diaphragm(0).Sv <= MaxSv And Wsec.Diaphragm(0).Sv >= MinSv Then
                W.Shear_MeetsSpacing = True
            Else
                W.Shear_MeetsSpacing = False
            End If

            W.Shear_ReinforcementIsChecked = True
            ' The minimum diameter check does not depend on the spacing result; the two flags are
            ' stored separately.
            MinRsize = CDbl(MyC.ExamineMinShearRsize(MyC.Index, Wsec.Diaphragm(0), ExamineSeismicB, MyI))
            W.Shear_MinSize = MinRsize
            If Wsec.Diaphragm(0).Rv.D >= W.Shear_MinSize Then
                W.Shear_MeetsMinSize = True
            Else
                W.Shear_MeetsMinSize = False
            End If

        End Sub
        ''' <summary>
        ''' Per-slab form used by ExamineWallShearSpacingMultipleSlabs. It works on Diaphragm(iSLB)
        ''' and returns every result through its ByRef arguments instead of writing to a results
        ''' object.
        ''' </summary>
        Public Shared Sub ExamineWallShearSpacing(ByRef W As Wall, ByRef MyI As ProjectInformation, ByRef ExamineSeismicB As Boolean, ByRef iSLB As Integer,
                                                  ByRef Shear_MaxSpaceV As Double, ByRef Shear_MinSpaceV As Double, ByRef Shear_MeetsSpacing As Boolean,
                                                  ByRef Shear_ReinforcementIsChecked As Boolean, ByRef Shear_MinSize As Double, ByRef Shear_MeetsMinSize As Double,
                                                  ByRef MyC As ConcreteCode, ByRef Wres As WallResults)
            '-------------------------------------------------------------------------------------------------------
            '   Examine the maximum shear reinforcement spacing, minimum spacing and minimum diameter per slab
            '-------------------------------------------------------------------------------------------------------
            Dim MaxSv, MinSv, MinRsize As Double
            ' Placeholder value for the min shear reinf. spacing
            Dim CheckB As Boolean = True
            ' Four bar diameters of this slab's shear bar give the minimum spacing.
            MinSv = W.Diaphragm(iSLB).Rv.D * 4
            If W.WallType = WallTypeConstants._DoubleFixed Or W.WallType = WallTypeConstants._RCfootings Then
                CheckB = False
            End If
            MaxSv = CDbl(MyC.ReturnMaxSpacing(MyC.Index, W.Diaphragm(iSLB), ExamineSeismicB, MyI, CheckB, MyC))
            Shear_MaxSpaceV = MaxSv
            Shear_MinSpaceV = MinSv
            If W.Diaphragm(iSLB).Sv <= MaxSv And W.Diaphragm(iSLB).Sv >= MinSv Then
                Shear_MeetsSpacing = True
            Else
                Shear_MeetsSpacing = False
            End If

            Shear_ReinforcementIsChecked = True
            MinRsize = CDbl(MyC.ExamineMinShearRsize(MyC.Index, W.Diaphragm(iSLB), ExamineSeismicB, MyI))
            Shear_MinSize = MinRsize
            If W.Diaphragm(iSLB).Rv.D >= Shear_MinSize Then
                ' Shear_MeetsMinSize is a Double here, so True is stored as -1 and False as 0. The
                ' caller passes a Boolean array element, which VB converts back to True or False
                ' when the call returns.
                Shear_MeetsMinSize = CDbl(True)
            Else
                Shear_MeetsMinSize = CDbl(False)
            End If

        End Sub
        ''' <summary>
        ''' Stage-by-stage form for a wall element. At each stage, WallProperty gives the index of
        ''' the wall section in WSEC whose first diaphragm is checked.
        ''' </summary>
        Public Shared Sub ExamineWallShearSpacing(ByRef W As WallElement, ByRef MyI As ProjectInformation, ByRef ExamineSeismicB As Boolean,
                                                  ByRef UsesConcreteB() As Boolean, ByRef WSEC() As Wall, ByRef WallHasShearRB() As Boolean, ByRef MyC As ConcreteCode)
            '-------------------------------------------------------------------------------------------------------
            '   Examine the maximum shear reinforcement spacing, minimum spacing and minimum diameter per slab
            '-------------------------------------------------------------------------------------------------------

            Dim MaxSv, MinSv, MinRsize As Double
            ' Placeholder value for the min shear reinf. spacing
            Dim CheckB As Boolean = True
            ' UsesConcreteB and WallHasShearRB are indexed by the same stage index as W.IsActive,
            ' so they must be at least as long.
            Dim dummy, MyWsec As Integer
            For dummy = 0 To W.IsActive.GetUpperBound(0)
                ' Cleared for every stage so that inactive or unreinforced stages read as not
                ' checked.
                W.Shear_ReinforcementIsChecked(dummy) = False
                If W.IsActive(dummy) Then
                    If (UsesConcreteB(dummy) And WallHasShearRB(dummy)) Then
                        MyWsec = W.WallProperty(dummy)
                        MinSv = WSEC(MyWsec).Diaphragm(0).Rv.D * 4
                        ' CheckB is reset at each stage because the previous stage's wall may have
                        ' set it False.
                        CheckB = True
                        If WSEC(MyWsec).WallType = WallTypeConstants._DoubleFixed Or WSEC(MyWsec).WallType = WallTypeConstants._RCfootings Then
                            CheckB = False
                        End If
                        MaxSv = CDbl(MyC.ReturnMaxSpacing(MyC.Index, WSEC(MyWsec).Diaphragm(0), ExamineSeismicB, MyI, CheckB, MyC))
                        W.Shear_MaxSpaceV(dummy) = MaxSv
                        W.Shear_MinSpaceV(dummy) = MinSv
                        If WSEC(MyWsec).Diaphragm(0).Sv <= MaxSv And WSEC(MyWsec).Diaphragm(0).Sv >= MinSv Then
                            W.Shear_MeetsSpacing(dummy) = True
                        Else
                            W.Shear_MeetsSpacing(dummy) = False
                        End If
                        W.Shear_ReinforcementIsChecked(dummy) = True
                        MinRsize = CDbl(MyC.ExamineMinShearRsize(MyC.Index, WSEC(MyWsec).Diaphragm(0), ExamineSeismicB, MyI))
                        W.Shear_MinSize(dummy) = MinRsize
                        If WSEC(MyWsec).Diaphragm(0).Rv.D >= W.Shear_MinSize(dummy) Then
                            W.Shear_MeetsMinSize(dummy) = True
                        Else
                            W.Shear_MeetsMinSize(dummy) = False
                        End If
                    End If
                End If
            Next
        End Sub
        ''' <summary>
        ''' Checks each slab with the per-slab overload and folds the results into one governing
        ''' envelope on MyW.RES.
        ''' </summary>
        Public Shared Sub ExamineWallShearSpacingMultipleSlabs(ByRef MyWsec As Wall, ByRef MyI As ProjectInformation, ByRef ExamineSeismicB As Boolean, ByRef CC As ConcreteCode, ByRef MyW As WallResults)
            ' Examine the maximum shear reinforcemen spacing, minimum spacing and minimum diameter.  Maximum spacing is computed for the loading
            ' condition that generated the max Vr load.
            Dim k As Integer
            ' The local arrays hold one entry per diaphragm; their Boolean entries start False, so
            ' skipped slabs count as not checked.
            Dim SLB_ND As Integer = MyWsec.Diaphragm.GetUpperBound(0)
            Dim MyShear_MaxSpaceV(SLB_ND) As Double
            Dim MyShear_MinSpaceV(SLB_ND) As Double
            Dim MyShear_MeetsSpacing(SLB_ND) As Boolean
            Dim MyShear_ReinforcementIsChecked(SLB_ND) As Boolean
            Dim MyShear_MinSize(SLB_ND) As Double
            Dim MyShear_MeetsMinSize(SLB_ND) As Boolean
            Dim MyShear_IsGood(SLB_ND) As Boolean
            ' Initialize results
            For k = 0 To SLB_ND
                MyShear_IsGood(k) = True
                ' A slab with no shear steel area, or with a zero Sh or Sv, is not checked at all
                ' and so has no effect on the envelope.
                If MyWsec.Diaphragm(k).Rv.Ast <= 0 Then
                    MyShear_IsGood(k) = False
                Else
                    If MyWsec.Diaphragm(k).Sh = 0 Or MyWsec.Diaphragm(k).Sv = 0 Then
                        MyShear_IsGood(k) = False
                    End If
                End If
                If MyShear_IsGood(k) Then
                    Call ExamineWallShearSpacing(MyWsec, MyI, ExamineSeismicB, k, MyShear_MaxSpaceV(k), MyShear_MinSpaceV(k),
                                                 MyShear_MeetsSpacing(k), MyShear_ReinforcementIsChecked(k), MyShear_MinSize(k),
                                                 MyShear_MeetsMinSize(k), CC, MyW)
                End If
            Next
            ' Filter results
            MyW.RES.Shear_MeetsMinSize = True
            ' Start from the most permissive values, both flags True, maximum spacing 1.0E+06 mm
            ' and minimums 0, so that the first checked slab sets them. If no slab is checked,
            ' these defaults remain and Shear_ReinforcementIsChecked stays False.
            MyW.RES.Shear_MeetsSpacing = True
            MyW.RES.Shear_MaxSpaceV = 1.0E+06
            MyW.RES.Shear_MinSpaceV = 0
            MyW.RES.Shear_MinSize = 0
            MyW.RES.Shear_ReinforcementIsChecked = False
            For k = 0 To SLB_ND
                ' The envelope keeps the strictest limits (smallest maximum spacing, largest
                ' minimum spacing and largest minimum diameter), and any failing slab fails the
                ' wall; e.g. slabs with limits (300, 48) and (250, 64) give a maximum of 250 and a
                ' minimum of 64.
                If MyShear_ReinforcementIsChecked(k) Then
                    If Not MyShear_MeetsMinSize(k) Then
                        MyW.RES.Shear_MeetsMinSize = False
                    End If
                    MyW.RES.Shear_MinSize = Math.Max(MyW.RES.Shear_MinSize, MyShear_MinSize(k))
                    If Not MyShear_MeetsSpacing(k) Then
                        MyW.RES.Shear_MeetsSpacing = False
                    End If
                    MyW.RES.Shear_MaxSpaceV = Math.Min(MyW.RES.Shear_MaxSpaceV, MyShear_MaxSpaceV(k))
                    MyW.RES.Shear_MinSpaceV = Math.Max(MyW.RES.Shear_MinSpaceV, MyShear_MinSpaceV(k))
                    MyW.RES.Shear_ReinforcementIsChecked = True
                End If
            Next
        End Sub
    End Class
End Module
End Namespace
