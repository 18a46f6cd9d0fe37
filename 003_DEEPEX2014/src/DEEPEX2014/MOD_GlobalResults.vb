' Collects the governing results of every design section in a project and turns them, and several
' per-section tables, into DataGridView contents. The wall moments and shears, displacements,
' settlements, factors of safety, and support, wale and nail results are all gathered.
' ExamineDesignSections clears the shared accumulators, sizes the per-support arrays to the
' largest support count, and runs ExamineDesignSection on each section. Its Check methods pass
' candidate values to LocalResult.CheckResult, which keeps a running minimum, maximum and largest
' magnitude together with the section, stage, wall and item that produced each one. The
' Pass...ToString methods size a string table from the matching row-count function and fill it row
' by row through PassControlledToLineArray. The Pass...ToGrid methods copy such tables into grids,
' putting column 0 in the row headers, and some of them paint cells red that cross limits.
Imports DEEPEX2014.MOD_DesignSections

Namespace DEEPEX2014
Module MOD_GlobalResults

    ''' <summary>
    ''' Shared instance that the results screens fill and read. Its extremes only ever widen, so
    ''' Reset or ExamineDesignSections must run before the results of a new analysis are gathered
    ''' into it.
    ''' </summary>
    Public GlobalResultSummary As GlobalResults = New GlobalResults

    ''' <summary>
    ''' Holds one LocalResult accumulator per summary quantity and arrays of accumulators per
    ''' support position. The methods take the instance to update as R instead of using Me, so one
    ''' object's methods can fill another object.
    ''' </summary>
    Public Class GlobalResults

        ''' <summary>
        ''' The integer passed to each constructor is the initial Type: -1 tracks the minimum, 0
        ''' tracks all extremes, 1 tracks the maximum. Most Check methods set Type again before they
        ''' pass values in. Reset_Result_language replaces the names given here.
        ''' </summary>
        Public Mresults As LocalResult = New LocalResult(0, "Wall Moment")
        ''' <summary>
        ''' Per-length moment: values are divided by the spacing before they are passed in, while
        ''' Mresults keeps the totals.
        ''' </summary>
        Public MresultsLine As LocalResult = New LocalResult(0, "Wall Moment")
        Public McheckResults As LocalResult = New LocalResult(1, "Wall Moment Check")
        ''' <summary>
        ''' Collects the smallest moment capacity per unit length. Reset gives it a very large
        ''' MinVal so that the first positive capacity can be recorded.
        ''' </summary>
        Public Mcap As LocalResult = New LocalResult(0, "Wall Moment Capacity")
        Public Vresults As LocalResult = New LocalResult(0, "Wall Shear")
        Public VresultsLine As LocalResult = New LocalResult(0, "Wall Shear")
        Public VcheckResults As LocalResult = New LocalResult(1, "Wall Shear Check")
        Public Vcap As LocalResult = New LocalResult(0, "Wall Shear Capacity")
        Public Paxial As LocalResult = New LocalResult(0, "Wall Axial Load")
        Public DX As LocalResult = New LocalResult(0, "Wall Displacements")
        Public DZ As LocalResult = New LocalResult(0, "Surface Settlements")
        ''' <summary>
        ''' SupportR holds total reactions and SupportRL holds reactions divided by the support
        ''' spacing.
        ''' </summary>
        Public SupportR As LocalResult = New LocalResult(0, "Support Reaction")
        Public SupportRL As LocalResult = New LocalResult(0, "Support Reaction")
        Public SupportCHK As LocalResult = New LocalResult(0, "Support Check")
        Public SupportCAPgeoSTR As LocalResult = New LocalResult(0, "Support Check GEO")
        Public SupportCAPstrSTR As LocalResult = New LocalResult(0, "Support Check STR")
        Public WaleCHK As LocalResult = New LocalResult(0, "Wale beam check")
        ''' <summary>
        ''' One accumulator per support position, indexed by the support's position in a section's
        ''' Supports list. ResetIndividualSupportResults sizes all five arrays together to the
        ''' largest support count among the sections. As a result, support 2 of every section lands
        ''' in the same slot.
        ''' </summary>
        Public ISupportR() As LocalResult
        Public ISupportRL() As LocalResult
        Public ISupportCHK() As LocalResult
        Public ISupportCAPgeoSTR() As LocalResult
        Public ISupportCAPstrSTR() As LocalResult

        ''' <summary>
        ''' Factors of safety are constructed with Type -1, but their Check methods switch them to
        ''' Type 0. The summary rows show their minimum.
        ''' </summary>
        Public ToeFSpas As LocalResult = New LocalResult(-1, "Toe FS Passive (Classic)")
        Public ToeFSrot As LocalResult = New LocalResult(-1, "Toe FS Rotation (Classic)")
        Public ToeFSLength As LocalResult = New LocalResult(-1, "Toe FS Length (Classic)")
        Public ToeFSpasMob As LocalResult = New LocalResult(-1, "Toe FS Passive Mob (Paratie)")
        ''' <summary>
        ''' Required embedment is tracked as a maximum (Type 1), so the longest required length over
        ''' all sections and stages is reported.
        ''' </summary>
        Public ToeLreq As LocalResult = New LocalResult(1, "FS 1.0 Req. Embed (Classic)")
        Public FSbasal As LocalResult = New LocalResult(-1, "Basal FS (Classic)")
        Public SlopeFS As LocalResult = New LocalResult(-1, "Slope Stability FS")
        Public NailR As LocalResult = New LocalResult(0, "Nail force")
        Public NailCHK As LocalResult = New LocalResult(0, "Nail Check")
        Public NailCAPgeoSTR As LocalResult = New LocalResult(0, "Nail Check GEO")
        Public NailCAPstrSTR As LocalResult = New LocalResult(0, "Nail Check STR")
        ''' <summary>
        ''' Hydraulic heave FS. Reset starts its minimum at 1000, not at the 1e6 used for the other
        ''' factors of safety.
        ''' </summary>
        Public HYD_FS As LocalResult = New LocalResult(0, "Hydraulic Heave FS")
        ''' <summary>
        ''' One flag per design section, set by ExamineDesignSection. It is True only when the
        ''' section was calculated and its values were passed into the accumulators.
        ''' </summary>
        Public DS_Included() As Boolean

        ''' <summary>
        ''' Returns every accumulator to its empty state and sets its unit label from the project's
        ''' unit strings. The one-argument ResetResults also clears IsActive, so no summary row
        ''' appears until a Check method activates the accumulator again.
        ''' </summary>
        Public Sub Reset(ByRef R As GlobalResults, ByRef MyI As ProjectInformation)
            R.Mresults.ResetResults(MyI.UnitM)
            ' Per-length labels join two unit strings with a slash: if UnitM is "kN-m" and UnitL
            ' is "m", the label is "kN-m/m".
            R.MresultsLine.ResetResults(MyI.UnitM & "/" & MyI.UnitL)
            R.McheckResults.ResetResults("")
            R.Mcap.ResetResults(MyI.UnitM & "/" & MyI.UnitL)
            ' ResetResults leaves MinVal at 0, and CheckResult only replaces it with a value that
            ' is smaller or equal. A capacity such as 400 fails 400 <= 0 and would be lost, so a
            ' very large starting value is used wherever a minimum of positive values is shown.
            R.Mcap.MinVal = 1.0E+25
            R.Vresults.ResetResults(MyI.UnitF)
            R.VresultsLine.ResetResults(MyI.UnitF & "/" & MyI.UnitL)
            R.VcheckResults.ResetResults("")
            R.Vcap.ResetResults(MyI.UnitF & "/" & MyI.UnitL)
            R.Vcap.MinVal = 1.0E+25
            R.Paxial.ResetResults(MyI.UnitF & "/" & MyI.UnitL)
            R.DX.ResetResults(MyI.UnitD)
            R.DZ.ResetResults(MyI.UnitD)
            R.SupportR.ResetResults(MyI.UnitF)
            R.SupportRL.ResetResults(MyI.UnitF & "/" & MyI.UnitL)
            R.SupportCHK.ResetResults("")
            R.SupportCAPgeoSTR.ResetResults("")
            R.SupportCAPstrSTR.ResetResults("")
            ' Same reason for the check and factor-of-safety accumulators. With MinVal at 0, a
            ' first value of 0.85 fails 0.85 <= 0 and is dropped; with 1e6 it is recorded.
            R.SupportCHK.MinVal = 1000000.0#
            R.SupportCAPgeoSTR.MinVal = 1000000.0#
            R.SupportCAPstrSTR.MinVal = 1000000.0#
            R.WaleCHK.ResetResults("")
            R.WaleCHK.MinVal = 1000000.0#
            R.ToeFSpas.ResetResults("")
            R.ToeFSrot.ResetResults("")
            R.ToeFSLength.ResetResults("")
            R.ToeFSpasMob.ResetResults("")
            ' Required embedment is a length, so it gets the length unit, while the factors of
            ' safety above stay unitless.
            R.ToeLreq.ResetResults(MyI.UnitL)
            R.ToeFSpas.MinVal = 1000000.0#
            R.ToeFSrot.MinVal = 1000000.0#
            R.ToeFSpasMob.MinVal = 1000000.0#
            R.ToeFSLength.MinVal = 1000000.0#
            R.ToeFSpas.IsActive = False
            R.ToeFSrot.IsActive = False
            R.ToeFSpasMob.IsActive = False
            R.FSbasal.ResetResults("")
            R.FSbasal.MinVal = 1000000.0#
            R.FSbasal.IsActive = False
            R.SlopeFS.ResetResults("")
            R.SlopeFS.MinVal = 1000000.0#
            R.SlopeFS.IsActive = False
            R.HYD_FS.ResetResults("")
            ' The heave sentinel is 1000. A heave FS above 1000 does not replace it, and the
            ' reported minimum then stays at 1000.
            R.HYD_FS.MinVal = 1000.0#

            ' Nail accumulators are reset like the support ones: force with a force unit, checks
            ' unitless with a large starting minimum.
            R.NailR.ResetResults(MyI.UnitF)
            R.NailCHK.ResetResults("")
            R.NailCAPgeoSTR.ResetResults("")
            R.NailCAPstrSTR.ResetResults("")
            R.NailCHK.MinVal = 1000000.0#
            R.NailCAPgeoSTR.MinVal = 1000000.0#
            R.NailCAPstrSTR.MinVal = 1000000.0#

            ' Runs last, so the names follow the current LangNumber instead of the English names
            ' given to the constructors.
            R.Reset_Result_language(R)
        End Sub

        ''' <summary>
        ''' Gathers the results of all sections into R. It resets R, sizes the per-support arrays,
        ''' names the accumulators, then examines each section in order.
        ''' </summary>
        Public Sub ExamineDesignSections(ByRef R As GlobalResults, ByRef DS() As DesignSection, ByRef GI As ProjectInformation, ByRef P3 As Project3D_Deep)
            ' Reset runs first, so no extreme from an earlier analysis survives and every
            ' accumulator starts inactive.
            R.Reset(R, GI)
            Dim iDS As Integer
            ' This is an upper index, not a count. With three sections NDS is 2 and DS_Included
            ' gets the indices 0 to 2.
            Dim NDS As Integer = DS.GetUpperBound(0)
            ' New Boolean entries start False. A section whose examination throws before its flag
            ' is set therefore counts as not included.
            ReDim R.DS_Included(NDS)
            Dim Nsup As Integer
            Dim NsupMAX As Integer = -1
            ' This first pass only finds the largest support upper index, so that every section's
            ' support positions fit in the ISupport arrays. For example, sections with 3 supports,
            ' 5 supports and none give 2, 4 and -1, so NsupMAX is 4.
            For iDS = 0 To NDS
                Try
                    Nsup = DS(iDS).Supports.Count - 1
                Catch ex As Exception
                    ' A section whose Supports list cannot be counted is treated as having no
                    ' supports.
                    Nsup = -1
                End Try
                ' Keeps the largest upper index. The value stays -1 only when no section has any
                ' supports.
                NsupMAX = Math.Max(Nsup, NsupMAX)
            Next
            Try
                ' With NsupMAX at -1 the arrays are set to Nothing. The per-support Check methods
                ' then end inside their own Try blocks without adding anything.
                ResetIndividualSupportResults(R, NsupMAX)
            Catch ex As Exception
            End Try

            ' Runs again after the arrays are rebuilt, so the new per-support accumulators are
            ' also named in the current language.
            R.Reset_Result_language(R)
            For iDS = 0 To NDS
                ' Each section has its own Try. An exception stops only the remaining checks of
                ' that section, and the sections after it are still examined.
                Try
                    ExamineDesignSection(R, DS(iDS), iDS, P3)
                Catch ex As Exception

                End Try
            Next

        End Sub

        ''' <summary>
        ''' Passes one section's results into R. Sections are processed in index order, and
        ''' CheckResult replaces stored indices on equal values, so on a tie the later section is
        ''' the one reported.
        ''' </summary>
        Public Sub ExamineDesignSection(ByRef R As GlobalResults, ByRef D As DesignSection, ByRef nDS As Integer, ByRef P3 As Project3D_Deep)
            If D.IsCalculated Then
                ' nDS is also the section index that each Check method stores next to the
                ' extremes. PassControlledToLineArray later uses it to look up the section name in
                ' P3.DesignSections.
                R.DS_Included(nDS) = True
            Else
                R.DS_Included(nDS) = False
                Exit Sub
            End If
            ' Moments are passed in twice: as totals into Mresults and divided by the spacing into
            ' MresultsLine.
            CheckWallMoment(R, D, nDS)
            CheckWallMomentLine(R, D, nDS, P3)
            ' When structural design is switched off for this section, its capacities and
            ' utilisation ratios are not passed in. Mcap and McheckResults stay inactive unless
            ' another section activates them.
            If Not D.DoNotPerformStructuralDesign Then
                CheckWallMomentCap(R, D, nDS, P3)
                CheckWallMomentCheck(R, D, nDS)
            End If

            CheckWallShear(R, D, nDS)
            CheckWallShearLine(R, D, nDS, P3)
            If Not D.DoNotPerformStructuralDesign Then
                CheckWallShearCap(R, D, nDS, P3)
                CheckWallShearCheck(R, D, nDS)
            End If
            ' Displacements and settlements are checked for every calculated section, whether or
            ' not structural design is done.
            CheckWallDisplacements(R, D, nDS)
            CheckSettlements(R, D, nDS)

            ' Toe, basal and slope factors are checked per wall and stage. Each Check method tests
            ' the flags that show the quantity was calculated.
            CheckToeFSpas(R, D, nDS)
            CheckToeFSrot(R, D, nDS)
            CheckToeFSlength(R, D, nDS)
            CheckToeFSpasMob(R, D, nDS)
            CheckToeLreq(R, D, nDS)
            CheckFSbasal(R, D, nDS)
            CheckSlopeFS(R, D, nDS)

            ' Support results go both into the shared accumulators and into the per-position
            ' arrays.
            CheckSupportR(R, D, nDS)
            CheckSupportRL(R, D, nDS)
            CheckSupportCHK(R, D, nDS)
            CheckSupportCapGEOstr(R, D, nDS)
            CheckSupportCapSTRstr(R, D, nDS)
            ' The per-position checks index the R.ISupport arrays by the section's support index.
            ' They rely on the sizing done in ExamineDesignSections; without the arrays they end
            ' inside their Try and record nothing.
            CheckISupportR(R, D, nDS)
            CheckISupportRL(R, D, nDS)
            CheckISupportCHK(R, D, nDS)
            CheckISupportCapGEOstr(R, D, nDS)
            CheckISupportCapSTRstr(R, D, nDS)

            ' Wale beams, heave and soil nails come last. Each method returns early or skips items
            ' when the section has none.
            CheckWaleBeamsCHK(R, D, nDS)
            CheckHydFS(R, D, nDS)
            CheckSoilnailsR(R, D, nDS)
            CheckSoilnailsCHK(R, D, nDS)
            CheckSoilnailsCapGEOstr(R, D, nDS)
            CheckSoilnailsCapSTRstr(R, D, nDS)

        End Sub


        ''' <summary>
        ''' Rebuilds the five per-support arrays with new, inactive accumulators. nSP is an upper
        ''' index, so nSP 4 gives five entries per array.
        ''' </summary>
        Public Sub ResetIndividualSupportResults(ByRef R As GlobalResults, ByRef nSP As Integer)
            Try
                If nSP >= 0 Then
                    ReDim R.ISupportR(nSP)
                    ReDim R.ISupportRL(nSP)
                    ReDim R.ISupportCHK(nSP)
                    ReDim R.ISupportCAPgeoSTR(nSP)
                    ReDim R.ISupportCAPstrSTR(nSP)
                    Dim iSP As Integer
                    ' Labels count from 1, so position 0 is labelled "1 Support Reaction ".
                    For iSP = 0 To nSP
                        R.ISupportR(iSP) = New LocalResult(0, iSP + 1 & " Support Reaction ")
                        R.ISupportRL(iSP) = New LocalResult(0, iSP + 1 & " Support Reaction")
                        R.ISupportCHK(iSP) = New LocalResult(0, iSP + 1 & " Support Check")
                        R.ISupportCAPgeoSTR(iSP) = New LocalResult(0, iSP + 1 & " Support Check GEO")
                        R.ISupportCAPstrSTR(iSP) = New LocalResult(0, iSP + 1 & " Support Check STR")
                        R.ISupportR(iSP).IsActive = False
                        R.ISupportRL(iSP).IsActive = False
                        R.ISupportCHK(iSP).IsActive = False
                        R.ISupportCAPgeoSTR(iSP).IsActive = False
                        R.ISupportCAPstrSTR(iSP).IsActive = False
                        ' Large starting minimum, as in Reset.
                        R.ISupportCHK(iSP).MinVal = 1000000.0#
                        R.ISupportCAPgeoSTR(iSP).MinVal = 1000000.0#
                        R.ISupportCAPgeoSTR(iSP).MinVal = 1000000.0#
                    Next
                Else
                    ' With no supports anywhere, the arrays become Nothing. Reset_Result_language
                    ' returns early in that case, and NumberOfSupportResultRows catches the
                    ' resulting exception and reports no rows.
                    R.ISupportR = Nothing
                    R.ISupportRL = Nothing
                    R.ISupportCHK = Nothing
                    R.ISupportCAPgeoSTR = Nothing
                    R.ISupportCAPstrSTR = Nothing
                End If
            Catch ex As Exception
            End Try
        End Sub

        '****************************************************************************
        '****************************************************************************
        Public Sub CheckWallMoment(ByRef R As GlobalResults, ByRef DS As DesignSection, DS_Index As Integer)
            ' Folds the section's wall moments in two passes: main walls from Staging, then wall
            ' elements. Each pass has its own Try, so a failure in one pass does not skip the
            ' other.
            R.Mresults.Type = 0
            Dim iW As Integer
            Try
                ' GetNumberOfWalls is used as an inclusive upper index, so the loop runs
                ' GetNumberOfWalls() + 1 times.
                For iW = 0 To DS.GetNumberOfWalls()
                    ' The accumulator must be active before CheckResult runs, because CheckResult
                    ' ignores values while IsActive is False. When called from
                    ' ExamineDesignSection, the section is always calculated at this point.
                    If DS.IsCalculated Then R.Mresults.IsActive = True
                    ' The positive moment is passed as the maximum and the negative moment as the
                    ' minimum, and both magnitudes compete for the absolute value. Example: MmaxP
                    ' 250 and MmaxN -310 give MaxVal 250, MinVal -310 and MaxABS 310, with
                    ' iST_MMaxN as the recorded stage.
                    R.Mresults.CheckResult(R.Mresults, DS.Staging(iW).Wres.RES.MmaxP, DS.Staging(iW).Wres.RES.MmaxN, DS_Index, iW, DS.Staging(iW).Wres.RES.iMaxP, True, DS.Staging(iW).Wres.RES.iST_MMaxP, DS.Staging(iW).Wres.RES.iST_MMaxN, True)
                Next
                ' Set again after the loop, so the row is active even when the loop made no calls.
                R.Mresults.IsActive = True
            Catch ex As Exception
            End Try
            Try
                ' Sections without wall elements stop here. For elements, the element's own
                ' WallIndex is recorded instead of the loop counter.
                If DS.WallElements.Count = 0 Then Exit Sub
                For iW = 0 To DS.WallElements.Count - 1
                    ' Wall elements go into the same accumulator as the main walls. An element
                    ' therefore governs the summary whenever its moment is at least the main
                    ' wall's.
                    If DS.IsCalculated Then R.Mresults.IsActive = True
                    R.Mresults.CheckResult(R.Mresults, DS.WallElements(iW).MmaxP, DS.WallElements(iW).MmaxN, DS_Index, DS.WallElements(iW).WallIndex, DS.WallElements(iW).iMaxP, True, DS.WallElements(iW).iST_MMaxP, DS.WallElements(iW).iST_MMaxN, True)
                Next
                R.Mresults.IsActive = True
            Catch ex As Exception
            End Try

        End Sub
        Public Sub CheckWallMomentLine(ByRef R As GlobalResults, ByRef DS As DesignSection, DS_Index As Integer, ByRef P3 As Project3D_Deep)
            ' Turns moments into values per unit length by dividing by the spacing S before
            ' passing them in. Example: MmaxP 300 with S 2.0 is passed as 150.
            R.MresultsLine.Type = 0
            Dim iW As Integer
            Dim S As Double
            Try
                For iW = 0 To DS.GetNumberOfWalls()
                    ' Spacing of the staged wall. Two walls with equal total moments but different
                    ' spacings give different per-length values.
                    S = DS.Staging(iW).MyWall.S
                    If DS.IsCalculated Then R.MresultsLine.IsActive = True
                    R.MresultsLine.CheckResult(R.MresultsLine, DS.Staging(iW).Wres.RES.MmaxP / S, DS.Staging(iW).Wres.RES.MmaxN / S, DS_Index, iW, DS.Staging(iW).Wres.RES.iMaxP, True, DS.Staging(iW).Wres.RES.iST_MMaxP, DS.Staging(iW).Wres.RES.iST_MMaxN, True)
                Next
                R.MresultsLine.IsActive = True
            Catch ex As Exception
            End Try
            Try
                If DS.WallElements.Count = 0 Then Exit Sub
                Dim iST As Integer
                Dim Ns As Integer = DS.GetNumberOfStages
                For iW = 0 To DS.WallElements.Count - 1
                    ' Every stage in which the element is active is passed separately, with iST as
                    ' both stage indices. The reported stage is therefore the one whose per-length
                    ' moment governs.
                    For iST = 0 To Ns
                        If DS.WallElements(iW).IsActive(iST) Then
                            ' WallProperty(iST) gives the wall section index in force at that
                            ' stage, so the spacing can differ between stages of one element.
                            S = P3.WallSections(DS.WallElements(iW).WallProperty(iST)).S
                            R.MresultsLine.CheckResult(R.MresultsLine, DS.WallElements(iW).MmaxST(iST) / S, DS.WallElements(iW).MminST(iST) / S, DS_Index, DS.WallElements(iW).WallIndex, DS.WallElements(iW).iMaxP, True, iST, iST, True)
                        End If
                    Next
                Next
            Catch ex As Exception
            End Try
        End Sub
        Public Sub CheckWallMomentCap(ByRef R As GlobalResults, ByRef DS As DesignSection, DS_Index As Integer, ByRef P3 As Project3D_Deep)
            ' Type -1 with CheckABS False tracks only the minimum. The capacities go in as ValMin,
            ' and the ValMax of 0 is never compared. Right and left capacities are both passed, so
            ' the weaker side governs. Example: McapCritR 900 and McapCritL 600 with S 1.5 give
            ' 600 and 400, and MinVal becomes 400.
            R.Mcap.Type = -1
            Dim iW As Integer
            Dim IPAR As Integer
            Dim S As Double
            Try
                For iW = 0 To DS.GetNumberOfWalls()
                    If DS.IsCalculated Then R.Mcap.IsActive = True
                    ' Main walls divide by the spacing of the staged wall, the same spacing used
                    ' in CheckWallMomentLine.
                    R.Mcap.CheckResult(R.Mcap, 0.0#, DS.Staging(iW).Wres.RES.McapCritR / DS.Staging(iW).MyWall.S(), DS_Index, iW, DS.Staging(iW).Wres.RES.i_STRmaxM, False, DS.Staging(iW).Wres.RES.iST_STRmaxM, DS.Staging(iW).Wres.RES.iST_STRmaxM, True)
                    R.Mcap.CheckResult(R.Mcap, 0.0#, DS.Staging(iW).Wres.RES.McapCritL / DS.Staging(iW).MyWall.S(), DS_Index, iW, DS.Staging(iW).Wres.RES.i_STRmaxM, False, DS.Staging(iW).Wres.RES.iST_STRmaxM, DS.Staging(iW).Wres.RES.iST_STRmaxM, True)
                Next
                R.Mcap.IsActive = True
            Catch ex As Exception
            End Try
            Try
                If DS.WallElements.Count = 0 Then Exit Sub
                Dim iST As Integer
                Dim Ns As Integer = DS.GetNumberOfStages
                For iW = 0 To DS.WallElements.Count - 1
                    If DS.IsCalculated Then R.Mcap.IsActive = True
                    ' The stage scan only asks whether the element is active in any stage. The
                    ' first active stage jumps to nextiW; an element inactive in every stage
                    ' reaches Continue For and is skipped.
                    For iST = 0 To Ns
                        If DS.WallElements(iW).IsActive(iST) Then GoTo nextiW
                    Next
                    Continue For
nextiW:
                    ' The spacing comes from the wall section the element uses at stage
                    ' iST_STRmaxM, not at the first active stage found by the scan.
                    IPAR = DS.WallElements(iW).WallProperty(DS.WallElements(iW).iST_STRmaxM)
                    S = P3.WallSections(IPAR).S
                    ' Both sides use the same spacing and indices, and only the smaller per-length
                    ' capacity remains in MinVal.
                    R.Mcap.CheckResult(R.Mcap, 0.0#, DS.WallElements(iW).McapCritR / S, DS_Index, DS.WallElements(iW).WallIndex, DS.WallElements(iW).i_STRmaxM, False, DS.WallElements(iW).iST_STRmaxM, DS.WallElements(iW).iST_STRmaxM, True)
                    R.Mcap.CheckResult(R.Mcap, 0.0#, DS.WallElements(iW).McapCritL / S, DS_Index, DS.WallElements(iW).WallIndex, DS.WallElements(iW).i_STRmaxM, False, DS.WallElements(iW).iST_STRmaxM, DS.WallElements(iW).iST_STRmaxM, True)
                Next
                R.Mcap.IsActive = True
            Catch ex As Exception
            End Try
        End Sub
        Public Sub CheckWallMomentCheck(ByRef R As GlobalResults, ByRef DS As DesignSection, DS_Index As Integer)
            ' Type 1 keeps the largest utilisation STRmaxM. CheckABS True also tracks its
            ' magnitude, and IncludeMinInABS False keeps the 0 passed as the minimum out of that
            ' comparison.
            R.McheckResults.Type = 1
            Dim iW As Integer
            Try
                For iW = 0 To DS.GetNumberOfWalls()
                    If DS.IsCalculated Then R.McheckResults.IsActive = True
                    R.McheckResults.CheckResult(R.McheckResults, DS.Staging(iW).Wres.RES.STRmaxM, 0.0#, DS_Index, iW, DS.Staging(iW).Wres.RES.i_STRmaxM, True, DS.Staging(iW).Wres.RES.iST_STRmaxM, DS.Staging(iW).Wres.RES.iST_STRmaxM, False)
                Next
                R.McheckResults.IsActive = True
            Catch ex As Exception
            End Try
            Try
                ' Wall elements are checked against the same maximum as the main walls, so the
                ' section's largest ratio from either source is kept.
                If DS.WallElements.Count = 0 Then Exit Sub
                For iW = 0 To DS.WallElements.Count - 1
                    If DS.IsCalculated Then R.McheckResults.IsActive = True
                    R.McheckResults.CheckResult(R.McheckResults, DS.WallElements(iW).STRmaxM, 0.0#, DS_Index, DS.WallElements(iW).WallIndex, DS.WallElements(iW).i_STRmaxM, True, DS.WallElements(iW).iST_STRmaxM, DS.WallElements(iW).iST_STRmaxM, False)
                Next
                R.McheckResults.IsActive = True
            Catch ex As Exception
            End Try
        End Sub
        '****************************************************************************
        '****************************************************************************
        Public Sub CheckWallShear(ByRef R As GlobalResults, ByRef DS As DesignSection, DS_Index As Integer)
            ' Same two-pass scheme as CheckWallMoment, for shear. Both the maximum and the minimum
            ' record the stage iST_STRmaxV, and the item index is i_STRmaxV.
            R.Vresults.Type = 0
            Dim iW As Integer
            Try
                For iW = 0 To DS.GetNumberOfWalls()
                    If DS.IsCalculated Then R.Vresults.IsActive = True
                    R.Vresults.CheckResult(R.Vresults, DS.Staging(iW).Wres.RES.VmaxP, DS.Staging(iW).Wres.RES.VmaxN, DS_Index, iW, DS.Staging(iW).Wres.RES.i_STRmaxV, True, DS.Staging(iW).Wres.RES.iST_STRmaxV, DS.Staging(iW).Wres.RES.iST_STRmaxV, True)
                Next
                R.Vresults.IsActive = True
            Catch ex As Exception
            End Try
            Try
                If DS.WallElements.Count = 0 Then Exit Sub
                For iW = 0 To DS.WallElements.Count - 1
                    If DS.IsCalculated Then R.Vresults.IsActive = True
                    R.Vresults.CheckResult(R.Vresults, DS.WallElements(iW).VmaxP, DS.WallElements(iW).VmaxN, DS_Index, DS.WallElements(iW).WallIndex, DS.WallElements(iW).i_STRmaxV, True, DS.WallElements(iW).iST_STRmaxV, DS.WallElements(iW).iST_STRmaxV, True)
                Next
                R.Vresults.IsActive = True
            Catch ex As Exception
            End Try
        End Sub
        Public Sub CheckWallShearCap(ByRef R As GlobalResults, ByRef DS As DesignSection, DS_Index As Integer, ByRef P3 As Project3D_Deep)
            R.Mcap.Type = -1
            Dim iW As Integer
            Dim S As Double
            Dim IPAR As Integer
            ' Shear capacities per unit length are handled like moment capacities: ValMax is 0 and
            ' each side's capacity divided by the spacing is ValMin.
            Try
                For iW = 0 To DS.GetNumberOfWalls()
                    If DS.IsCalculated Then R.Vcap.IsActive = True
                    ' For main walls the capacity is divided by Wres.S, whereas the moment
                    ' capacity in CheckWallMomentCap used MyWall.S.
                    R.Vcap.CheckResult(R.Vcap, 0.0#, DS.Staging(iW).Wres.RES.VcapCritL / DS.Staging(iW).Wres.S, DS_Index, iW, DS.Staging(iW).Wres.RES.i_STRmaxV, False, DS.Staging(iW).Wres.RES.iST_STRmaxV, DS.Staging(iW).Wres.RES.iST_STRmaxV, True)
                    R.Vcap.CheckResult(R.Vcap, 0.0#, DS.Staging(iW).Wres.RES.VcapCritR / DS.Staging(iW).Wres.S, DS_Index, iW, DS.Staging(iW).Wres.RES.i_STRmaxV, False, DS.Staging(iW).Wres.RES.iST_STRmaxV, DS.Staging(iW).Wres.RES.iST_STRmaxV, True)
                Next
                R.Vcap.IsActive = True
            Catch ex As Exception
            End Try
            Try
                If DS.WallElements.Count = 0 Then Exit Sub
                Dim iST As Integer
                Dim Ns As Integer = DS.GetNumberOfStages
                For iW = 0 To DS.WallElements.Count - 1
                    If DS.IsCalculated Then R.Mcap.IsActive = True
                    ' Same any-active-stage scan as in CheckWallMomentCap; elements that are never
                    ' active are skipped.
                    For iST = 0 To Ns
                        If DS.WallElements(iW).IsActive(iST) Then GoTo nextiW
                    Next
                    Continue For
nextiW:
                    IPAR = DS.WallElements(iW).WallProperty(DS.WallElements(iW).iST_STRmaxV)
                    ' For elements, the spacing comes from the wall section in force at stage
                    ' iST_STRmaxV.
                    S = P3.WallSections(IPAR).S
                    R.Vcap.CheckResult(R.Vcap, 0.0#, DS.WallElements(iW).VcapCritL / S, DS_Index, DS.WallElements(iW).WallIndex, DS.WallElements(iW).i_STRmaxV, False, DS.WallElements(iW).iST_STRmaxV, DS.WallElements(iW).iST_STRmaxV, True)
                    R.Vcap.CheckResult(R.Vcap, 0.0#, DS.WallElements(iW).VcapCritR / S, DS_Index, DS.WallElements(iW).WallIndex, DS.WallElements(iW).i_STRmaxV, False, DS.WallElements(iW).iST_STRmaxV, DS.WallElements(iW).iST_STRmaxV, True)
                Next
                R.Vcap.IsActive = True
            Catch ex As Exception
            End Try
        End Sub
        Public Sub CheckWallShearCheck(ByRef R As GlobalResults, ByRef DS As DesignSection, DS_Index As Integer)
            ' Keeps the largest shear utilisation, handled like CheckWallMomentCheck with the zero
            ' minimum left out of the magnitude.
            R.VcheckResults.Type = 1
            Dim iW As Integer
            Try
                For iW = 0 To DS.GetNumberOfWalls()
                    If DS.IsCalculated Then R.VcheckResults.IsActive = True
                    R.VcheckResults.CheckResult(R.VcheckResults, DS.Staging(iW).Wres.RES.STRmaxV, 0.0#, DS_Index, iW, DS.Staging(iW).Wres.RES.i_STRmaxV, True, DS.Staging(iW).Wres.RES.iST_STRmaxV, DS.Staging(iW).Wres.RES.iST_STRmaxV, False)
                Next
                R.VcheckResults.IsActive = True
            Catch ex As Exception
            End Try
            Try
                If DS.WallElements.Count = 0 Then Exit Sub
                For iW = 0 To DS.WallElements.Count - 1
                    If DS.IsCalculated Then R.VcheckResults.IsActive = True
                    R.VcheckResults.CheckResult(R.VcheckResults, DS.WallElements(iW).STRmaxV, 0.0#, DS_Index, DS.WallElements(iW).WallIndex, DS.WallElements(iW).i_STRmaxV, True, DS.WallElements(iW).iST_STRmaxV, DS.WallElements(iW).iST_STRmaxV, False)
                Next
                R.VcheckResults.IsActive = True
            Catch ex As Exception
            End Try
        End Sub

        Public Sub CheckWallShearLine(ByRef R As GlobalResults, ByRef DS As DesignSection, DS_Index As Integer, ByRef P3 As Project3D_Deep)
            ' Per-length shear. Main walls divide by Wres.S, the same spacing as
            ' CheckWallShearCap.
            R.VresultsLine.Type = 0
            Dim iW As Integer
            Dim S As Double
            Try
                For iW = 0 To DS.GetNumberOfWalls()
                    S = DS.Staging(iW).Wres.S
                    If DS.IsCalculated Then R.VresultsLine.IsActive = True
                    R.VresultsLine.CheckResult(R.VresultsLine, DS.Staging(iW).Wres.RES.VmaxP / S, DS.Staging(iW).Wres.RES.VmaxN / S, DS_Index, iW, DS.Staging(iW).Wres.RES.i_STRmaxV, True, DS.Staging(iW).Wres.RES.iST_STRmaxV, DS.Staging(iW).Wres.RES.iST_STRmaxV, True)
                Next
                R.VresultsLine.IsActive = True
            Catch ex As Exception
            End Try
            Try
                If DS.WallElements.Count = 0 Then Exit Sub
                Dim iST As Integer
                Dim Ns As Integer = DS.GetNumberOfStages
                For iW = 0 To DS.WallElements.Count - 1
                    For iST = 0 To Ns
                        ' For each active stage of an element, the element's overall VmaxP and
                        ' VmaxN are divided by that stage's section spacing. The stage index
                        ' passed in is always iST_STRmaxV, so stages with a smaller spacing give
                        ' larger per-length values under the same stage label.
                        If DS.WallElements(iW).IsActive(iST) Then
                            S = P3.WallSections(DS.WallElements(iW).WallProperty(iST)).S
                            R.VresultsLine.CheckResult(R.VresultsLine, DS.WallElements(iW).VmaxP / S, DS.WallElements(iW).VmaxN / S, DS_Index, DS.WallElements(iW).WallIndex, DS.WallElements(iW).i_STRmaxV, True, DS.WallElements(iW).iST_STRmaxV, DS.WallElements(iW).iST_STRmaxV, True)
                        End If
                    Next
                Next
                R.VresultsLine.IsActive = True
            Catch ex As Exception
            End Try
        End Sub
        '****************************************************************************
        '****************************************************************************
        Public Sub CheckWallDisplacements(ByRef R As GlobalResults, ByRef DS As DesignSection, DS_Index As Integer)
            ' Only the main walls are scanned; no element pass is made for displacements. DXmax
            ' and DXmin go in as maximum and minimum with their own stage indices. Index1 -1
            ' leaves the item indices unchanged.
            R.DX.Type = 0
            Dim iW As Integer
            Try
                For iW = 0 To DS.GetNumberOfWalls()
                    If DS.IsCalculated Then R.DX.IsActive = True
                    R.DX.CheckResult(R.DX, DS.Staging(iW).Wres.DXmax, DS.Staging(iW).Wres.DXmin, DS_Index, iW, -1, True, DS.Staging(iW).Wres.iST_DXmax, DS.Staging(iW).Wres.iST_DXmin, True)
                Next
                R.DX.IsActive = True
            Catch ex As Exception
            End Try
        End Sub
        '****************************************************************************
        '****************************************************************************
        Public Sub CheckSettlements(ByRef R As GlobalResults, ByRef DS As DesignSection, DS_Index As Integer)
            ' Scans stage by stage and then wall by wall, and passes in only stages whose
            ' settlement was calculated. CheckABS is False, but Type 0 still tracks the largest
            ' magnitude of both extremes.
            R.DZ.Type = 0
            Dim iST As Integer
            Dim iW As Integer
            Dim MaxZ, MinZ As Double
            Try
                Dim Ns As Integer = DS.GetNumberOfStages
                For iST = 0 To Ns
                    Dim NW As Integer = DS.GetNumberOfWalls
                    For iW = 0 To NW
                        ' Stage results are read from S(iST) of wall iW, so each wall needs at
                        ' least as many stages as GetNumberOfStages implies. A shorter list
                        ' throws, and the single Try ends the method, dropping all later stages
                        ' and walls.
                        If DS.Staging(iW).S(iST).SETTL_Calculated Then
                            R.DZ.IsActive = True
                            R.DZ.CheckResult(R.DZ, DS.Staging(iW).S(iST).SETTL_Max, DS.Staging(iW).S(iST).SETTL_Min, DS_Index, iW, 0, False, iST, iST, True)
                        End If
                        ' For a sheet-pile retaining wall, the pile settlement range is merged
                        ' into the stage result and passed in a second time.
                        If DS.UseRT_Wall(iW) And DS.Staging(iW).RT_Wal.GeneralType = RT_Wall.RetainingWallType.sheet_PILES Then
                            DS.Staging(iW).RT_Wal.ReturnMixMaxPileSettlement(MaxZ, MinZ)
                            ' The values left in MaxZ and MinZ after the call are negated before
                            ' the merge.
                            MaxZ = -MaxZ
                            MinZ = -MinZ
                            ' Worked example: pile values 0.02 and -0.01 become -0.02 and 0.01.
                            ' With stage SETTL_Max 0.005 and SETTL_Min -0.03, the merged pair is
                            ' 0.005 and -0.03.
                            MaxZ = Math.Max(DS.Staging(iW).S(iST).SETTL_Max, MaxZ)
                            MinZ = Math.Min(MinZ, DS.Staging(iW).S(iST).SETTL_Min)
                            ' Writes the widened range back into the stage, so the change stays in
                            ' the design section. A later call merges against values that are
                            ' already widened.
                            DS.Staging(iW).S(iST).SETTL_Min = Math.Min(DS.Staging(iW).S(iST).SETTL_Min, MinZ)
                            DS.Staging(iW).S(iST).SETTL_Max = Math.Max(DS.Staging(iW).S(iST).SETTL_Max, MaxZ)
                            R.DZ.IsActive = True
                            R.DZ.CheckResult(R.DZ, MaxZ, MinZ, DS_Index, iW, 0, False, iST, iST, True)
                        End If
                    Next
                Next
            Catch ex As Exception
            End Try

        End Sub
        '****************************************************************************
        '****************************************************************************
        Public Sub CheckToeFSpas(ByRef R As GlobalResults, ByRef DS As DesignSection, DS_Index As Integer)
            ' Checks the classic passive toe FS of each calculated stage of each wall, when the
            ' section uses the conventional analysis and the stage requests this check. Type 0
            ' updates the minimum, maximum and magnitude, and the summary shows the minimum.
            R.ToeFSpas.Type = 0
            Dim iST As Integer
            Dim iW As Integer
            Try
                Dim NW As Integer = DS.GetNumberOfWalls
                Dim Ns As Integer = DS.GetNumberOfStages
                For iW = 0 To NW
                    For iST = 0 To Ns
                        If DS.Staging(iW).S(iST).IsCalculated And DS.UseConventional Then
                            If DS.Staging(iW).S(iST).Use_FS_PAS Then
                                R.ToeFSpas.IsActive = True
                                ' The same value is passed as maximum and minimum, and iST is
                                ' passed as the item index, so the Index column of the summary
                                ' also shows the stage number.
                                R.ToeFSpas.CheckResult(R.ToeFSpas, DS.Staging(iW).S(iST).ToeFSpas, DS.Staging(iW).S(iST).ToeFSpas, DS_Index, iW, iST, False, iST, iST, False)
                            End If
                        End If
                    Next
                Next
            Catch ex As Exception
            End Try

        End Sub
        Public Sub CheckToeFSrot(ByRef R As GlobalResults, ByRef DS As DesignSection, DS_Index As Integer)
            ' Rotational toe FS, checked like CheckToeFSpas but gated by Use_FS_ROT.
            R.ToeFSrot.Type = 0
            Dim iST As Integer
            Dim iW As Integer
            Try
                Dim NW As Integer = DS.GetNumberOfWalls
                Dim Ns As Integer = DS.GetNumberOfStages
                For iW = 0 To NW
                    For iST = 0 To Ns
                        If DS.Staging(iW).S(iST).IsCalculated And DS.UseConventional Then
                            If DS.Staging(iW).S(iST).Use_FS_ROT Then
                                R.ToeFSrot.IsActive = True
                                R.ToeFSrot.CheckResult(R.ToeFSrot, DS.Staging(iW).S(iST).ToeFSrot, DS.Staging(iW).S(iST).ToeFSrot, DS_Index, iW, iST, False, iST, iST, False)
                            End If
                        End If
                    Next
                Next
            Catch ex As Exception
            End Try

        End Sub
        Public Sub CheckToeFSlength(ByRef R As GlobalResults, ByRef DS As DesignSection, DS_Index As Integer)
            ' Embedment FS. The calculated flag and Use_FS_Embed are read from wall 0's stage,
            ' while the value comes from wall iW. Every wall's embedment FS is therefore passed in
            ' whenever wall 0's stage qualifies.
            R.ToeFSLength.Type = 0
            Dim iST As Integer
            Dim iW As Integer
            Try
                Dim NW As Integer = DS.GetNumberOfWalls
                Dim Ns As Integer = DS.GetNumberOfStages
                For iW = 0 To NW
                    For iST = 0 To Ns
                        If DS.Staging(0).S(iST).IsCalculated And DS.UseConventional Then
                            If DS.Staging(0).S(iST).Use_FS_Embed Then
                                R.ToeFSLength.IsActive = True
                                R.ToeFSLength.CheckResult(R.ToeFSLength, DS.Staging(iW).S(iST).ToeFSembed, DS.Staging(iW).S(iST).ToeFSembed, DS_Index, iW, iST, False, iST, iST, False)
                            End If
                        End If
                    Next
                Next
            Catch ex As Exception
            End Try
        End Sub
        Public Sub CheckToeFSpasMob(ByRef R As GlobalResults, ByRef DS As DesignSection, DS_Index As Integer)
            '*******************************************************************************
            'Check  PASSIVE FS
            '*******************************************************************************
            R.ToeFSpasMob.Type = 0
            Dim iST As Integer
            Dim iW As Integer
            ' Mobilised passive FS from the spring analysis. Only stages whose spring solution was
            ' calculated count, and only in sections that use springs.
            Try
                Dim NW As Integer = DS.GetNumberOfWalls
                Dim Ns As Integer = DS.GetNumberOfStages
                For iW = 0 To NW
                    For iST = 0 To Ns
                        If DS.Staging(iW).S(iST).IsCalculated And DS.UseSprings Then
                            If DS.Staging(iW).S(iST).SpringIsCalculated Then
                                R.ToeFSpasMob.IsActive = True
                                R.ToeFSpasMob.CheckResult(R.ToeFSpasMob, DS.Staging(iW).S(iST).ToeFS_Mob, DS.Staging(iW).S(iST).ToeFS_Mob, DS_Index, iW, iST, False, iST, iST, False)
                            End If
                        End If
                    Next
                Next
            Catch ex As Exception
            End Try
        End Sub
        Public Sub CheckToeLreq(ByRef R As GlobalResults, ByRef DS As DesignSection, DS_Index As Integer)
            '*******************************************************************************
            'Check  REQUIRED lENGTH FOR FS = 1
            '*******************************************************************************
            R.ToeLreq.Type = 1
            Dim iST As Integer
            Dim iW As Integer
            ' Keeps the largest embedment required for FS = 1 over walls and stages. The
            ' calculated flag and the value come from wall iW, and Use_FS_Embed comes from wall
            ' 0's stage.
            Try
                Dim NW As Integer = DS.GetNumberOfWalls
                Dim Ns As Integer = DS.GetNumberOfStages
                For iW = 0 To NW
                    For iST = 0 To Ns
                        If DS.Staging(iW).S(iST).IsCalculated And DS.UseConventional Then
                            If DS.Staging(0).S(iST).Use_FS_Embed Then
                                R.ToeLreq.IsActive = True
                                ' Type 1 with CheckABS True makes the magnitude follow the
                                ' maximum; the minimum is never compared.
                                R.ToeLreq.CheckResult(R.ToeLreq, DS.Staging(iW).S(iST).ReqToe, DS.Staging(iW).S(iST).ReqToe, DS_Index, iW, iST, True, iST, iST, False)
                            End If
                        End If
                    Next
                Next
            Catch ex As Exception
            End Try
        End Sub
        '****************************************************************************
        '****************************************************************************
        Public Sub CheckFSbasal(ByRef R As GlobalResults, ByRef DS As DesignSection, DS_Index As Integer)
            ' Type -1 keeps only the smallest basal FS. Three flags must all hold: the stage is
            ' calculated, basal FS was requested, and basal FS was computed.
            R.FSbasal.Type = -1
            Dim iST As Integer
            Dim iW As Integer
            Try
                Dim NW As Integer = DS.GetNumberOfWalls
                Dim Ns As Integer = DS.GetNumberOfStages
                For iW = 0 To NW
                    For iST = 0 To Ns
                        If DS.Staging(iW).S(iST).IsCalculated Then
                            If DS.Staging(iW).S(iST).Calculate_BasalFS Then
                                If DS.Staging(iW).S(iST).FS_BasalIsCalculated Then
                                    R.FSbasal.IsActive = True
                                    ' Under Type -1 with CheckABS False, only the minimum path of
                                    ' CheckResult runs.
                                    R.FSbasal.CheckResult(R.FSbasal, DS.Staging(iW).S(iST).FS_BasalStability, DS.Staging(iW).S(iST).FS_BasalStability, DS_Index, iW, iST, False, iST, iST, False)
                                End If
                            End If
                        End If
                    Next
                Next
            Catch ex As Exception
            End Try

        End Sub
        Public Sub CheckSlopeFS(ByRef R As GlobalResults, ByRef DS As DesignSection, DS_Index As Integer)
            ' Slope stability reads only wall 0's stages and records wall index 0. The rotational
            ' FS of the critical surface SLPcrit is passed in when the stage requested and
            ' completed the slope analysis.
            R.SlopeFS.Type = 0
            Dim iST As Integer
            Try
                Dim Ns As Integer = DS.GetNumberOfStages
                For iST = 0 To Ns
                    If DS.Staging(0).S(iST).IsCalculated Then
                        If DS.Staging(0).S(iST).AnalyzeSlopeStability Then
                            If DS.Staging(0).S(iST).SlopeStabIsCalculated Then
                                R.SlopeFS.IsActive = True
                                R.SlopeFS.CheckResult(R.SlopeFS, DS.Staging(0).S(iST).SLPcrit.FSrot, DS.Staging(0).S(iST).SLPcrit.FSrot, DS_Index, 0, iST, False, iST, iST, False)
                            End If
                        End If
                    End If
                Next
            Catch ex As Exception

            End Try
        End Sub
        Public Sub CheckHydFS(ByRef R As GlobalResults, ByRef DS As DesignSection, DS_Index As Integer)
            ' Type -1 minimum of the heave FS over every wall and stage where it was computed,
            ' starting from the 1000 set by Reset.
            R.HYD_FS.Type = -1
            Dim iST As Integer
            Dim iW As Integer
            Try
                Dim NW As Integer = DS.GetNumberOfWalls
                Dim Ns As Integer = DS.GetNumberOfStages
                For iW = 0 To NW
                    For iST = 0 To Ns
                        If DS.Staging(iW).S(iST).IsCalculated Then
                            If DS.Staging(iW).S(iST).FShydIsCalculated Then
                                R.HYD_FS.IsActive = True
                                R.HYD_FS.CheckResult(R.HYD_FS, DS.Staging(iW).S(iST).FShyd, DS.Staging(iW).S(iST).FShyd, DS_Index, iW, iST, False, iST, iST, False)
                            End If
                        End If
                    Next
                Next
            Catch ex As Exception
            End Try
        End Sub
        '****************************************************************************
        '****************************************************************************
        Public Sub CheckSupportR(ByRef R As GlobalResults, ByRef DS As DesignSection, DS_Index As Integer)
            ' Passes each support's overall reaction range in once, provided the support is active
            ' in a stage reached before the first uncalculated stage. Both stage indices are -1,
            ' so the stored stage indices keep their earlier values. The support position iSup is
            ' recorded as the item index.
            R.SupportR.Type = 0
            Dim iSup As Integer
            Dim iST As Integer
            Dim NiST As Integer = 0
            Dim CheckB As Boolean = False
            Try
                For iSup = 0 To DS.Supports.Count - 1
                    CheckB = False
                    For iST = 0 To DS.GetNumberOfStages
                        ' Calculation status comes from wall 0's stages. An uncalculated stage met
                        ' before any active stage skips the whole support. For example, a support
                        ' first active in stage 3 is skipped when stage 2 is uncalculated.
                        If DS.Staging(0).S(iST).IsCalculated = False Then GoTo NXTsup
                        If DS.Supports(iSup).IsActive(iST) = True Then
                            CheckB = True
                            Exit For
                        End If
                    Next
                    If CheckB Then
                        R.SupportR.IsActive = True
                        ' Reactions are totals per support. CheckABS and IncludeMinInABS make the
                        ' magnitude whichever of Rmax and Rmin is larger in size.
                        R.SupportR.CheckResult(R.SupportR, DS.Supports(iSup).Rmax, DS.Supports(iSup).Rmin, DS_Index, DS.Supports(iSup).WallIndex, iSup, True, -1, -1, True)
                    End If
NXTsup:
                Next
            Catch ex As Exception

            End Try

        End Sub
        Public Sub CheckSupportRL(ByRef R As GlobalResults, ByRef DS As DesignSection, DS_Index As Integer)
            ' Same support selection as CheckSupportR, with reactions divided by the support
            ' spacing. For example, Rmax 500 with S 2.5 is passed as 200.
            R.SupportRL.Type = 0
            Dim iSup As Integer
            Dim iST As Integer
            Dim NiST As Integer = 0
            Dim CheckB As Boolean = False
            Dim Rmax As Double
            Dim Rmin As Double
            Try
                For iSup = 0 To DS.Supports.Count - 1
                    CheckB = False
                    For iST = 0 To DS.GetNumberOfStages
                        If DS.Staging(0).S(iST).IsCalculated = False Then GoTo NXTsup
                        If DS.Supports(iSup).IsActive(iST) = True Then
                            CheckB = True
                            Exit For
                        End If
                    Next
                    If CheckB Then
                        ' The division runs only for supports that pass the activity test.
                        Rmax = DS.Supports(iSup).Rmax / DS.Supports(iSup).S

                        Rmin = DS.Supports(iSup).Rmin / DS.Supports(iSup).S
                        R.SupportRL.IsActive = True
                        R.SupportRL.CheckResult(R.SupportRL, Rmax, Rmin, DS_Index, DS.Supports(iSup).WallIndex, iSup, True, -1, -1, True)
                    End If
NXTsup:
                Next
            Catch ex As Exception

            End Try

        End Sub
        Public Sub CheckSupportCHK(ByRef R As GlobalResults, ByRef DS As DesignSection, DS_Index As Integer)
            ' Type 1 maximum of each support's StressCheckMax, recorded with the stage iSTmaxCHK.
            ' CheckABS is False, so only the maximum is compared.
            R.SupportCHK.Type = 1
            Dim iSup As Integer
            Dim iST As Integer
            Dim NiST As Integer = 0
            Dim CheckB As Boolean = False
            Try
                For iSup = 0 To DS.Supports.Count - 1
                    CheckB = False
                    ' Supports of type 4 or 5 are skipped before the stage scan, so they never
                    ' activate SupportCHK.
                    If DS.Supports(iSup).Type = 4 Or DS.Supports(iSup).Type = 5 Then GoTo NXTsup
                    For iST = 0 To DS.GetNumberOfStages
                        If DS.Staging(0).S(iST).IsCalculated = False Then GoTo NXTsup
                        If DS.Supports(iSup).IsActive(iST) = True Then
                            CheckB = True
                            Exit For
                        End If
                    Next
                    If CheckB Then
                        R.SupportCHK.IsActive = True
                        R.SupportCHK.CheckResult(R.SupportCHK, DS.Supports(iSup).StressCheckMax, DS.Supports(iSup).StressCheckMax, DS_Index, DS.Supports(iSup).WallIndex, iSup, False, DS.Supports(iSup).iSTmaxCHK, -1, False)
                    End If
NXTsup:
                Next
            Catch ex As Exception

            End Try

        End Sub
        Public Sub CheckSupportCapGEOstr(ByRef R As GlobalResults, ByRef DS As DesignSection, DS_Index As Integer)
            ' Geotechnical capacity check, kept as a Type 1 maximum with CheckABS True and stage
            ' iSTmaxGEO.
            R.SupportCAPgeoSTR.Type = 1
            Dim iSup As Integer
            Dim iST As Integer
            Dim NiST As Integer = 0
            Dim CheckB As Boolean = False

            Try
                For iSup = 0 To DS.Supports.Count - 1
                    CheckB = False
                    If DS.Supports(iSup).Type = 0 Then
                        ' A type 0 support with both wall indices set, in a section that uses the
                        ' right wall, is skipped when its start and end walls differ. Only
                        ' supports tied to one wall are checked here.
                        If DS.Supports(iSup).WallIndex >= 0 And DS.Supports(iSup).WallIndexEnd >= 0 And DS.UseRightWall Then
                            If DS.Supports(iSup).WallIndexEnd <> DS.Supports(iSup).WallIndex Then GoTo NXTsup
                        End If
                    End If
                    ' Besides type 0, only type 2 supports with IsPile set reach the stage scan;
                    ' every other type is ignored.
                    If DS.Supports(iSup).Type = 0 OrElse (DS.Supports(iSup).Type = 2 And DS.Supports(iSup).IsPile) Then
                        For iST = 0 To DS.GetNumberOfStages
                            If DS.Staging(0).S(iST).IsCalculated = False Then GoTo NXTsup
                            If DS.Supports(iSup).IsActive(iST) = True Then
                                CheckB = True
                                Exit For
                            End If
                        Next
                        If CheckB Then
                            R.SupportCAPgeoSTR.IsActive = True
                            R.SupportCAPgeoSTR.CheckResult(R.SupportCAPgeoSTR, DS.Supports(iSup).StressCheckMaxGEO, DS.Supports(iSup).StressCheckMaxGEO, DS_Index, DS.Supports(iSup).WallIndex, iSup, True, DS.Supports(iSup).iSTmaxGEO, -1, False)
                        End If
                    End If
NXTsup:
                Next
            Catch ex As Exception
            End Try
        End Sub
        Public Sub CheckSupportCapSTRstr(ByRef R As GlobalResults, ByRef DS As DesignSection, DS_Index As Integer)
            ' Structural capacity check of every support except types 4 and 5, kept as a Type 1
            ' maximum with stage iSTmaxSTR.
            R.SupportCAPstrSTR.Type = 1
            Dim iSup As Integer
            Dim iST As Integer
            Dim NiST As Integer = 0
            Dim CheckB As Boolean = False

            Try
                For iSup = 0 To DS.Supports.Count - 1
                    CheckB = False
                    If DS.Supports(iSup).Type = 4 Or DS.Supports(iSup).Type = 5 Then GoTo NXTsup
                    For iST = 0 To DS.GetNumberOfStages
                        If DS.Staging(0).S(iST).IsCalculated = False Then GoTo NXTsup
                        If DS.Supports(iSup).IsActive(iST) = True Then
                            CheckB = True
                            Exit For
                        End If
                    Next
                    If CheckB Then
                        R.SupportCAPstrSTR.IsActive = True
                        R.SupportCAPstrSTR.CheckResult(R.SupportCAPstrSTR, DS.Supports(iSup).StressCheckMaxSTR, DS.Supports(iSup).StressCheckMaxSTR, DS_Index, DS.Supports(iSup).WallIndex, iSup, True, DS.Supports(iSup).iSTmaxSTR, -1, False)
                    End If
NXTsup:
                Next
            Catch ex As Exception

            End Try
        End Sub
        '****************************************************************************
        Public Sub CheckISupportR(ByRef R As GlobalResults, ByRef DS As DesignSection, DS_Index As Integer)
            ' Per-position version of CheckSupportR: support iSup goes into R.ISupportR(iSup). The
            ' arrays must hold at least as many entries as the section has supports. If they are
            ' Nothing, the first access throws and the Try ends the method.
            Dim iSup As Integer
            Dim iST As Integer
            Dim NiST As Integer = 0
            Dim CheckB As Boolean = False
            Try
                For iSup = 0 To DS.Supports.Count - 1
                    ' Type is set inside the loop because each position has its own accumulator.
                    R.ISupportR(iSup).Type = 0
                    CheckB = False
                    For iST = 0 To DS.GetNumberOfStages
                        If DS.Staging(0).S(iST).IsCalculated = False Then GoTo NXTsup
                        If DS.Supports(iSup).IsActive(iST) = True Then
                            CheckB = True
                            Exit For
                        End If
                    Next
                    If CheckB Then
                        ' Activation is per position, so a position whose supports are never
                        ' active in any section adds no row to the support table.
                        R.ISupportR(iSup).IsActive = True
                        R.ISupportR(iSup).CheckResult(R.ISupportR(iSup), DS.Supports(iSup).Rmax, DS.Supports(iSup).Rmin, DS_Index, DS.Supports(iSup).WallIndex, iSup, True, -1, -1, True)
                    End If
NXTsup:
                Next
            Catch ex As Exception

            End Try

        End Sub
        '****************************************************************************
        Public Sub CheckISupportRL(ByRef R As GlobalResults, ByRef DS As DesignSection, DS_Index As Integer)
            ' Per-position reactions divided by the support spacing, with the same activity test
            ' as CheckSupportRL.
            Dim iSup As Integer
            Dim iST As Integer
            Dim NiST As Integer = 0
            Dim CheckB As Boolean = False
            Dim Rmax As Double
            Dim Rmin As Double
            Try
                For iSup = 0 To DS.Supports.Count - 1
                    R.ISupportRL(iSup).Type = 0
                    CheckB = False
                    For iST = 0 To DS.GetNumberOfStages
                        If DS.Staging(0).S(iST).IsCalculated = False Then GoTo NXTsup
                        If DS.Supports(iSup).IsActive(iST) = True Then
                            CheckB = True
                            Exit For
                        End If
                    Next
                    If CheckB Then
                        Rmax = DS.Supports(iSup).Rmax / DS.Supports(iSup).S
                        Rmin = DS.Supports(iSup).Rmin / DS.Supports(iSup).S
                        R.ISupportRL(iSup).IsActive = True
                        R.ISupportRL(iSup).CheckResult(R.ISupportRL(iSup), Rmax, Rmin, DS_Index, DS.Supports(iSup).WallIndex, iSup, True, -1, -1, True)
                    End If
NXTsup:
                Next
            Catch ex As Exception

            End Try

        End Sub
        '****************************************************************************
        Public Sub CheckISupportCHK(ByRef R As GlobalResults, ByRef DS As DesignSection, DS_Index As Integer)
            Dim iSup As Integer
            Dim iST As Integer
            Dim NiST As Integer = 0
            Dim CheckB As Boolean = False
            Try
                For iSup = 0 To DS.Supports.Count - 1
                    R.ISupportCHK(iSup).Type = 1
                    CheckB = False
                    ' Types 4 and above are excluded here, while the shared CheckSupportCHK
                    ' excludes only types 4 and 5.
                    If DS.Supports(iSup).Type >= 4 Then GoTo NXTsup
                    For iST = 0 To DS.GetNumberOfStages
                        If DS.Staging(0).S(iST).IsCalculated = False Then GoTo NXTsup
                        If DS.Supports(iSup).IsActive(iST) = True Then
                            CheckB = True
                            Exit For
                        End If
                    Next
                    If CheckB Then
                        R.ISupportCHK(iSup).IsActive = True
                        R.ISupportCHK(iSup).CheckResult(R.ISupportCHK(iSup), DS.Supports(iSup).StressCheckMax, DS.Supports(iSup).StressCheckMax, DS_Index, DS.Supports(iSup).WallIndex, iSup, False, DS.Supports(iSup).iSTmaxCHK, -1, False)
                    End If
NXTsup:
                Next
            Catch ex As Exception
            End Try

        End Sub
        '****************************************************************************
        Public Sub CheckISupportCapGEOstr(ByRef R As GlobalResults, ByRef DS As DesignSection, DS_Index As Integer)
            ' Per-position geotechnical check with the same wall-span skip as
            ' CheckSupportCapGEOstr.
            Dim iSup As Integer
            Dim iST As Integer
            Dim NiST As Integer = 0
            Dim CheckB As Boolean = False
            Try
                For iSup = 0 To DS.Supports.Count - 1
                    R.ISupportCAPgeoSTR(iSup).Type = 1
                    CheckB = False
                    If DS.Supports(iSup).Type = 0 Then
                        If DS.Supports(iSup).WallIndex >= 0 And DS.Supports(iSup).WallIndexEnd >= 0 And DS.UseRightWall Then
                            If DS.Supports(iSup).WallIndexEnd <> DS.Supports(iSup).WallIndex Then GoTo NXTsup
                        End If
                    End If

                    ' Besides type 0 supports and type 2 piles, type 2 supports connected to a
                    ' heel block are included here.
                    If DS.Supports(iSup).Type = 0 OrElse (DS.Supports(iSup).Type = 2 And DS.Supports(iSup).IsPile) OrElse (DS.Supports(iSup).Type = 2 And DS.Supports(iSup).IsConnectedToHeelBlock) Then
                        For iST = 0 To DS.GetNumberOfStages
                            If DS.Staging(0).S(iST).IsCalculated = False Then GoTo NXTsup
                            If DS.Supports(iSup).IsActive(iST) = True Then
                                CheckB = True
                                Exit For
                            End If
                        Next
                        If CheckB Then
                            R.ISupportCAPgeoSTR(iSup).IsActive = True
                            R.ISupportCAPgeoSTR(iSup).CheckResult(R.ISupportCAPgeoSTR(iSup), DS.Supports(iSup).StressCheckMaxGEO, DS.Supports(iSup).StressCheckMaxGEO, DS_Index, DS.Supports(iSup).WallIndex, iSup, True, DS.Supports(iSup).iSTmaxGEO, -1, False)
                        End If
                    End If
NXTsup:
                Next
            Catch ex As Exception
            End Try

        End Sub
        Public Sub CheckISupportCapSTRstr(ByRef R As GlobalResults, ByRef DS As DesignSection, DS_Index As Integer)
            ' Per-position structural check, kept as a Type 1 maximum with stage iSTmaxSTR.
            Dim iSup As Integer
            Dim iST As Integer
            Dim NiST As Integer = 0
            Dim CheckB As Boolean = False

            Try
                For iSup = 0 To DS.Supports.Count - 1
                    R.ISupportCAPstrSTR(iSup).Type = 1
                    CheckB = False
                    ' Types 4 and above are excluded from the per-position structural check.
                    If DS.Supports(iSup).Type >= 4 Then
                        GoTo NXTsup
                    End If
                    For iST = 0 To DS.GetNumberOfStages
                        If DS.Staging(0).S(iST).IsCalculated = False Then GoTo NXTsup
                        If DS.Supports(iSup).IsActive(iST) = True Then
                            CheckB = True
                            Exit For
                        End If
                    Next
                    If CheckB Then
                        R.ISupportCAPstrSTR(iSup).IsActive = True
                        R.ISupportCAPstrSTR(iSup).CheckResult(R.ISupportCAPstrSTR(iSup), DS.Supports(iSup).StressCheckMaxSTR, DS.Supports(iSup).StressCheckMaxSTR, DS_Index, DS.Supports(iSup).WallIndex, iSup, True, DS.Supports(iSup).iSTmaxSTR, -1, False)
                    End If
NXTsup:
                Next
            Catch ex As Exception
            End Try
        End Sub
        Public Sub CheckWaleBeamsCHK(ByRef R As GlobalResults, ByRef DS As DesignSection, DS_Index As Integer)
            R.SupportCHK.Type = 1
            ' Sections without wale beams return before the Try. Beams are scanned without any
            ' stage-calculation test: a beam active in any stage is passed in.
            If DS.WaleBeams.Count = 0 Then Exit Sub
            Try
                Dim iSup As Integer
                Dim iST As Integer
                Dim CheckB As Boolean = False
                For iSup = 0 To DS.WaleBeams.Count - 1
                    CheckB = False
                    For iST = 0 To DS.GetNumberOfStages
                        If DS.WaleBeams(iSup).IsActive(iST) = True Then
                            CheckB = True
                            Exit For
                        End If
                    Next
                    If CheckB Then
                        R.WaleCHK.IsActive = True
                        ' Each active beam is passed in three times, with the shear check, the
                        ' moment check and the overall check as the maximum and the overall check
                        ' as the minimum each time. WaleCHK is constructed with Type 0, so the
                        ' minimum, maximum and magnitude all update.
                        R.WaleCHK.CheckResult(R.WaleCHK, DS.WaleBeams(iSup).StressCheckVmax, DS.WaleBeams(iSup).StressCheckMax, DS_Index, DS.WaleBeams(iSup).Wallindex, iSup, False, DS.WaleBeams(iSup).iSTmaxCHK, -1, False)
                        R.WaleCHK.CheckResult(R.WaleCHK, DS.WaleBeams(iSup).StressCheckMmax, DS.WaleBeams(iSup).StressCheckMax, DS_Index, DS.WaleBeams(iSup).Wallindex, iSup, False, DS.WaleBeams(iSup).iSTmaxCHK, -1, False)
                        R.WaleCHK.CheckResult(R.WaleCHK, DS.WaleBeams(iSup).StressCheckMax, DS.WaleBeams(iSup).StressCheckMax, DS_Index, DS.WaleBeams(iSup).Wallindex, iSup, False, DS.WaleBeams(iSup).iSTmaxCHK, -1, False)
                    End If
                Next
            Catch ex As Exception
            End Try

        End Sub
        Public Sub CheckSoilnailsR(ByRef R As GlobalResults, ByRef DS As DesignSection, DS_Index As Integer)
            R.NailR.Type = 0
            ' Nail forces need both a calculated stage and a finished slope stability analysis at
            ' each stage scanned. If either is missing before the nail becomes active, that nail
            ' is skipped. Both flags are read from wall 0's stages.
            If DS.SoilNails.Count = 0 Then Exit Sub
            Try
                Dim iSup As Integer
                Dim iST As Integer
                Dim CheckB As Boolean = False
                For iSup = 0 To DS.SoilNails.Count - 1
                    CheckB = False
                    For iST = 0 To DS.GetNumberOfStages
                        If DS.Staging(0).S(iST).IsCalculated = False Then GoTo NXTsup
                        If DS.Staging(0).S(iST).SlopeStabIsCalculated = False Then GoTo NXTsup
                        If DS.SoilNails(iSup).IsActive(iST) = True Then
                            CheckB = True
                            Exit For
                        End If
                    Next
                    If CheckB Then
                        R.NailR.IsActive = True
                        ' Windex -1 leaves the stored wall indices unchanged, since nails are not
                        ' tied to a wall here.
                        R.NailR.CheckResult(R.NailR, DS.SoilNails(iSup).Rmax, DS.SoilNails(iSup).Rmin, DS_Index, -1, iSup, True, -1, -1, True)
                    End If
NXTsup:
                Next
            Catch ex As Exception
            End Try

        End Sub
        Public Sub CheckSoilnailsCHK(ByRef R As GlobalResults, ByRef DS As DesignSection, DS_Index As Integer)
            ' Only stage calculation is tested here, unlike the nail force and capacity checks,
            ' which also need slope stability results.
            R.NailCHK.Type = 1
            If DS.SoilNails.Count = 0 Then Exit Sub
            Try
                Dim iSup As Integer
                Dim iST As Integer
                Dim CheckB As Boolean = False
                For iSup = 0 To DS.SoilNails.Count - 1
                    CheckB = False
                    For iST = 0 To DS.GetNumberOfStages
                        If DS.Staging(0).S(iST).IsCalculated = False Then GoTo NXTsup
                        If DS.SoilNails(iSup).IsActive(iST) = True Then
                            CheckB = True
                            Exit For
                        End If
                    Next
                    If CheckB Then
                        R.NailCHK.IsActive = True
                        R.NailCHK.CheckResult(R.NailCHK, DS.SoilNails(iSup).StressCheckMax, DS.SoilNails(iSup).StressCheckMax, DS_Index, -1, iSup, False, DS.SoilNails(iSup).iSTmaxCHK, -1, False)
                    End If
NXTsup:
                Next
            Catch ex As Exception
            End Try

        End Sub
        Public Sub CheckSoilnailsCapGEOstr(ByRef R As GlobalResults, ByRef DS As DesignSection, DS_Index As Integer)
            ' Geotechnical nail check, a Type 1 maximum with CheckABS True and stage iSTmaxGEO,
            ' behind the same two stage tests as CheckSoilnailsR.
            R.NailCAPgeoSTR.Type = 1
            If DS.SoilNails.Count = 0 Then Exit Sub
            Try
                Dim iSup As Integer
                Dim iST As Integer
                Dim CheckB As Boolean = False
                For iSup = 0 To DS.SoilNails.Count - 1
                    CheckB = False

                    For iST = 0 To DS.GetNumberOfStages
                        If DS.Staging(0).S(iST).IsCalculated = False Then GoTo NXTsup
                        If DS.Staging(0).S(iST).SlopeStabIsCalculated = False Then GoTo NXTsup
                        If DS.SoilNails(iSup).IsActive(iST) = True Then
                            CheckB = True
                            Exit For
                        End If
                    Next

                    If CheckB Then
                        R.NailCAPgeoSTR.IsActive = True
                        R.NailCAPgeoSTR.CheckResult(R.NailCAPgeoSTR, DS.SoilNails(iSup).StressCheckMaxGEO, DS.SoilNails(iSup).StressCheckMaxGEO, DS_Index, -1, iSup, True, DS.SoilNails(iSup).iSTmaxGEO, -1, False)
                    End If
NXTsup:
                Next
            Catch ex As Exception
            End Try
        End Sub
        Public Sub CheckSoilnailsCapSTRstr(ByRef R As GlobalResults, ByRef DS As DesignSection, DS_Index As Integer)
            ' Structural nail check, kept like the geotechnical one but with StressCheckMaxSTR and
            ' stage iSTmaxSTR.
            R.NailCAPstrSTR.Type = 1
            If DS.SoilNails.Count = 0 Then Exit Sub
            Try
                Dim iSup As Integer
                Dim iST As Integer
                Dim CheckB As Boolean = False
                For iSup = 0 To DS.SoilNails.Count - 1
                    CheckB = False

                    For iST = 0 To DS.GetNumberOfStages
                        If DS.Staging(0).S(iST).IsCalculated = False Then GoTo NXTsup
                        If DS.Staging(0).S(iST).SlopeStabIsCalculated = False Then GoTo NXTsup
                        If DS.SoilNails(iSup).IsActive(iST) = True Then
                            CheckB = True
                            Exit For
                        End If
                    Next

                    If CheckB Then
                        R.NailCAPstrSTR.IsActive = True
                        R.NailCAPstrSTR.CheckResult(R.NailCAPstrSTR, DS.SoilNails(iSup).StressCheckMaxSTR, DS.SoilNails(iSup).StressCheckMaxSTR, DS_Index, -1, iSup, True, DS.SoilNails(iSup).iSTmaxSTR, -1, False)
                    End If
NXTsup:
                Next
            Catch ex As Exception
            End Try
        End Sub

        '*******************************************************************************
        'GRID CONTENT
        '*******************************************************************************
        Public Sub PassResultsToGridALL(ByRef R As GlobalResults, ByRef D As DataGridView, ByRef P3 As Project3D_Deep)
            ' Fills D with the global summary: each table row becomes one grid row, with table
            ' column 0 in the row header and columns 1 to 5 in the cells. If building the table
            ' fails, S stays Nothing, GetUpperBound throws in the second Try, and the grid is left
            ' unchanged.
            D.RowHeadersWidth = 220
            Dim S As String(,)
            Try
                R.PassResultsToString(R, S, P3)
            Catch ex As Exception
            End Try
            Dim C As Integer
            Dim NRow As Integer
            Dim NCOL As Integer
            Dim i As Integer
            Dim j As Integer
            Dim SSS() As String
            Try
                ' The table is indexed (column, row): dimension 1 gives rows and dimension 0 gives
                ' columns. A (5, N) table gives NCOL 5, so each row has five cell values.
                NRow = S.GetUpperBound(1)
                NCOL = S.GetUpperBound(0)
                ' One entry per data column, leaving out the header column 0.
                ReDim SSS(NCOL - 1)
                For i = 0 To NRow
                    For j = 1 To NCOL
                        C = j - 1
                        SSS(C) = S(j, i)
                    Next
                    ' Rows.Add needs the grid to have at least NCOL columns already. The header is
                    ' set by position i, so the grid is expected to start without rows.
                    D.Rows.Add(SSS)
                    D.Rows(i).HeaderCell.Value = S(0, i)
                Next
            Catch ex As Exception
            End Try
        End Sub
        ''' <summary>
        ''' Builds the global summary table. The row-count function gives the last row index, S is
        ''' sized (5, N), and each active accumulator writes one row in a fixed order. The count and
        ''' the writers must test the same IsActive flags; an extra row written here but not counted
        ''' overruns S.
        ''' </summary>
        Public Sub PassResultsToString(ByRef R As GlobalResults, ByRef S As String(,), ByRef P3 As Project3D_Deep)
            Dim N As Integer
            Dim iR As Integer
            Dim SSS(5) As String
            ' N is an upper index: three active accumulators give N = 2.
            N = R.NumberOfResultRowsGLOBAL(R)
            If N < 0 Then
                ' With nothing active, a single row is produced in which the header and all five
                ' cells show the not-available message in the current language.
                ReDim S(5, 0)
                For iR = 0 To SSS.GetUpperBound(0)
                    If LangNumber = 1 Then
                        S(iR, 0) = "Risultati non disponibili"
                    Else
                        S(iR, 0) = "Results not available"
                    End If
                Next
                Exit Sub
            End If
            ReDim S(5, N)
            ' iR holds the last row written. Each active accumulator increments it before writing,
            ' so the first row written is row 0.
            iR = -1
            If R.McheckResults.IsActive Then
                iR = iR + 1
                ' The third argument chooses the extreme shown: 0 the largest magnitude, 1 the
                ' maximum, -1 the minimum.
                R.McheckResults.PassControlledToLineArray(McheckResults, SSS, 0, P3)
                ' Copies the six entries of SSS into column positions 0 to 5 of row iR.
                Array_TransferSingleRowToDoubleArray(SSS, S, iR)
            End If

            If R.MresultsLine.IsActive Then
                iR = iR + 1
                R.MresultsLine.PassControlledToLineArray(MresultsLine, SSS, 0, P3)
                Array_TransferSingleRowToDoubleArray(SSS, S, iR)
            End If


            If R.Mresults.IsActive Then
                iR = iR + 1
                R.Mresults.PassControlledToLineArray(Mresults, SSS, 0, P3)
                Array_TransferSingleRowToDoubleArray(SSS, S, iR)
            End If
            If R.Mcap.IsActive Then
                iR = iR + 1
                ' Capacity rows show the minimum, matching how CheckWallMomentCap tracks them.
                R.Mcap.PassControlledToLineArray(Mcap, SSS, -1, P3)
                Array_TransferSingleRowToDoubleArray(SSS, S, iR)
            End If

            If R.VresultsLine.IsActive Then
                iR = iR + 1
                R.VresultsLine.PassControlledToLineArray(VresultsLine, SSS, 0, P3)
                Array_TransferSingleRowToDoubleArray(SSS, S, iR)
            End If

            If R.Vresults.IsActive Then
                iR = iR + 1
                R.Vresults.PassControlledToLineArray(Vresults, SSS, 0, P3)
                Array_TransferSingleRowToDoubleArray(SSS, S, iR)
            End If
            If R.VcheckResults.IsActive Then
                iR = iR + 1
                R.VcheckResults.PassControlledToLineArray(VcheckResults, SSS, 0, P3)
                Array_TransferSingleRowToDoubleArray(SSS, S, iR)
            End If
            If R.Vcap.IsActive Then
                iR = iR + 1
                R.Vcap.PassControlledToLineArray(Vcap, SSS, -1, P3)
                Array_TransferSingleRowToDoubleArray(SSS, S, iR)
            End If

            If R.DX.IsActive Then
                iR = iR + 1
                R.DX.PassControlledToLineArray(DX, SSS, 0, P3)
                Array_TransferSingleRowToDoubleArray(SSS, S, iR)
            End If
            If R.DZ.IsActive Then
                iR = iR + 1
                R.DZ.PassControlledToLineArray(DZ, SSS, 0, P3)
                Array_TransferSingleRowToDoubleArray(SSS, S, iR)
            End If
            If R.SupportR.IsActive Then
                iR = iR + 1
                R.SupportR.PassControlledToLineArray(SupportR, SSS, 0, P3)
                Array_TransferSingleRowToDoubleArray(SSS, S, iR)
            End If
            If R.SupportRL.IsActive Then
                iR = iR + 1
                R.SupportRL.PassControlledToLineArray(SupportRL, SSS, 0, P3)
                Array_TransferSingleRowToDoubleArray(SSS, S, iR)
            End If
            If R.SupportCHK.IsActive Then
                iR = iR + 1
                ' Support check rows show the maximum utilisation.
                R.SupportCHK.PassControlledToLineArray(SupportCHK, SSS, 1, P3)
                Array_TransferSingleRowToDoubleArray(SSS, S, iR)
            End If
            If R.SupportCAPgeoSTR.IsActive Then
                iR = iR + 1
                R.SupportCAPgeoSTR.PassControlledToLineArray(SupportCAPgeoSTR, SSS, 1, P3)
                Array_TransferSingleRowToDoubleArray(SSS, S, iR)
            End If
            If R.SupportCAPstrSTR.IsActive Then
                iR = iR + 1
                R.SupportCAPstrSTR.PassControlledToLineArray(SupportCAPstrSTR, SSS, 1, P3)
                Array_TransferSingleRowToDoubleArray(SSS, S, iR)
            End If
            If R.ToeFSpas.IsActive Then
                iR = iR + 1
                ' Factor-of-safety rows show the minimum.
                R.ToeFSpas.PassControlledToLineArray(ToeFSpas, SSS, -1, P3)
                Array_TransferSingleRowToDoubleArray(SSS, S, iR)
            End If

            If R.ToeFSrot.IsActive Then
                iR = iR + 1
                R.ToeFSrot.PassControlledToLineArray(ToeFSrot, SSS, -1, P3)
                Array_TransferSingleRowToDoubleArray(SSS, S, iR)
            End If

            If R.ToeFSLength.IsActive Then
                iR = iR + 1
                R.ToeFSLength.PassControlledToLineArray(ToeFSLength, SSS, -1, P3)
                Array_TransferSingleRowToDoubleArray(SSS, S, iR)
            End If
            If R.ToeFSpasMob.IsActive Then
                iR = iR + 1
                R.ToeFSpasMob.PassControlledToLineArray(ToeFSpasMob, SSS, -1, P3)
                Array_TransferSingleRowToDoubleArray(SSS, S, iR)
            End If
            If R.ToeLreq.IsActive Then
                iR = iR + 1
                ' Required embedment shows the maximum.
                R.ToeLreq.PassControlledToLineArray(ToeLreq, SSS, 1, P3)
                Array_TransferSingleRowToDoubleArray(SSS, S, iR)
            End If
            If R.FSbasal.IsActive Then
                iR = iR + 1
                R.FSbasal.PassControlledToLineArray(FSbasal, SSS, -1, P3)
                Array_TransferSingleRowToDoubleArray(SSS, S, iR)
            End If

            If R.SlopeFS.IsActive Then
                iR = iR + 1
                R.SlopeFS.PassControlledToLineArray(SlopeFS, SSS, -1, P3)
                Array_TransferSingleRowToDoubleArray(SSS, S, iR)
            End If

            If R.HYD_FS.IsActive Then
                iR = iR + 1
                R.HYD_FS.PassControlledToLineArray(HYD_FS, SSS, -1, P3)
                Array_TransferSingleRowToDoubleArray(SSS, S, iR)
            End If


        End Sub
        ''' <summary>
        ''' Returns the last row index, or -1 when nothing is active. It counts the same 23
        ''' accumulators that PassResultsToString lists; any change to one list needs the same
        ''' change to the other.
        ''' </summary>
        Public Function NumberOfResultRowsGLOBAL(ByRef R As GlobalResults) As Integer
            NumberOfResultRowsGLOBAL = -1
            If R.Mresults.IsActive Then NumberOfResultRowsGLOBAL = NumberOfResultRowsGLOBAL + 1
            If R.MresultsLine.IsActive Then NumberOfResultRowsGLOBAL = NumberOfResultRowsGLOBAL + 1
            If R.McheckResults.IsActive Then NumberOfResultRowsGLOBAL = NumberOfResultRowsGLOBAL + 1
            If R.Mcap.IsActive Then NumberOfResultRowsGLOBAL = NumberOfResultRowsGLOBAL + 1

            If R.Vresults.IsActive Then NumberOfResultRowsGLOBAL = NumberOfResultRowsGLOBAL + 1
            If R.VresultsLine.IsActive Then NumberOfResultRowsGLOBAL = NumberOfResultRowsGLOBAL + 1
            If R.VcheckResults.IsActive Then NumberOfResultRowsGLOBAL = NumberOfResultRowsGLOBAL + 1
            If R.Vcap.IsActive Then NumberOfResultRowsGLOBAL = NumberOfResultRowsGLOBAL + 1

            If R.DX.IsActive Then NumberOfResultRowsGLOBAL = NumberOfResultRowsGLOBAL + 1
            If R.DZ.IsActive Then NumberOfResultRowsGLOBAL = NumberOfResultRowsGLOBAL + 1
            If R.SupportR.IsActive Then NumberOfResultRowsGLOBAL = NumberOfResultRowsGLOBAL + 1
            If R.SupportRL.IsActive Then NumberOfResultRowsGLOBAL = NumberOfResultRowsGLOBAL + 1
            If R.SupportCHK.IsActive Then NumberOfResultRowsGLOBAL = NumberOfResultRowsGLOBAL + 1
            If R.SupportCAPgeoSTR.IsActive Then NumberOfResultRowsGLOBAL = NumberOfResultRowsGLOBAL + 1
            If R.SupportCAPstrSTR.IsActive Then NumberOfResultRowsGLOBAL = NumberOfResultRowsGLOBAL + 1
            If R.ToeFSpas.IsActive Then NumberOfResultRowsGLOBAL = NumberOfResultRowsGLOBAL + 1
            If R.ToeFSrot.IsActive Then NumberOfResultRowsGLOBAL = NumberOfResultRowsGLOBAL + 1
            If R.ToeFSLength.IsActive Then NumberOfResultRowsGLOBAL = NumberOfResultRowsGLOBAL + 1
            If R.ToeFSpasMob.IsActive Then NumberOfResultRowsGLOBAL = NumberOfResultRowsGLOBAL + 1
            If R.ToeLreq.IsActive Then NumberOfResultRowsGLOBAL = NumberOfResultRowsGLOBAL + 1
            If R.FSbasal.IsActive Then NumberOfResultRowsGLOBAL = NumberOfResultRowsGLOBAL + 1
            If R.SlopeFS.IsActive Then NumberOfResultRowsGLOBAL = NumberOfResultRowsGLOBAL + 1
            If R.HYD_FS.IsActive Then NumberOfResultRowsGLOBAL = NumberOfResultRowsGLOBAL + 1


        End Function
        '*******************************************************************************
        'GRID CONTENT
        '*******************************************************************************
        Public Function NumberOfSupportResultRows(ByRef R As GlobalResults) As Integer
            ' Last row index over all support positions, with up to five rows per position. When
            ' the arrays are Nothing, the exception is caught and -1 is returned. Example: two
            ' positions, each with the reaction and per-length rows active, give 4 rows and return
            ' 3.
            NumberOfSupportResultRows = -1
            Dim i_S As Integer
            Try
                For i_S = 0 To R.ISupportR.GetUpperBound(0)
                    If R.ISupportR(i_S).IsActive Then NumberOfSupportResultRows = NumberOfSupportResultRows + 1
                    If R.ISupportRL(i_S).IsActive Then NumberOfSupportResultRows = NumberOfSupportResultRows + 1
                    If R.ISupportCHK(i_S).IsActive Then NumberOfSupportResultRows = NumberOfSupportResultRows + 1
                    If R.ISupportCAPgeoSTR(i_S).IsActive Then NumberOfSupportResultRows = NumberOfSupportResultRows + 1
                    If R.ISupportCAPstrSTR(i_S).IsActive Then NumberOfSupportResultRows = NumberOfSupportResultRows + 1
                Next
            Catch ex As Exception
            End Try
        End Function
        ''' <summary>
        ''' Same copy as PassResultsToGridALL, for the per-support table.
        ''' </summary>
        Public Sub PassSupportResultsToGrid(ByRef R As GlobalResults, ByRef D As DataGridView, ByRef P3 As Project3D_Deep)
            D.RowHeadersWidth = 220
            Dim S As String(,)
            Try
                R.PassSupportResultsToString(R, S, P3)
            Catch ex As Exception
            End Try
            Dim C As Integer
            Dim NRow As Integer
            Dim NCOL As Integer
            Dim i As Integer
            Dim j As Integer
            Dim SSS() As String
            Try
                NRow = S.GetUpperBound(1)
                NCOL = S.GetUpperBound(0)
                ReDim SSS(NCOL - 1)
                For i = 0 To NRow
                    For j = 1 To NCOL
                        C = j - 1
                        SSS(C) = S(j, i)
                    Next
                    D.Rows.Add(SSS)
                    D.Rows(i).HeaderCell.Value = S(0, i)
                Next
            Catch ex As Exception
            End Try
        End Sub
        ''' <summary>
        ''' Rows are grouped by support position, in the order reaction, per-length reaction, check,
        ''' GEO, STR. The row counter continues across positions, so the rows stay contiguous.
        ''' </summary>
        Public Sub PassSupportResultsToString(ByRef R As GlobalResults, ByRef S As String(,), ByRef P3 As Project3D_Deep)
            Dim N As Integer
            Dim iR As Integer
            Dim i_S As Integer
            Dim SSS(5) As String
            N = R.NumberOfSupportResultRows(R)
            If N < 0 Then
                ReDim S(5, 0)
                For iR = 0 To SSS.GetUpperBound(0)
                    If LangNumber = 1 Then
                        S(iR, 0) = "Risultati non disponibili"
                    Else
                        S(iR, 0) = "Results not available"
                    End If
                Next
                Exit Sub
            End If
            ReDim S(5, N)
            iR = -1
            ' The other four arrays are read at the same index as ISupportR, because
            ' ResetIndividualSupportResults builds all five together.
            For i_S = 0 To R.ISupportR.GetUpperBound(0)
                If R.ISupportR(i_S).IsActive Then
                    iR = iR + 1
                    R.ISupportR(i_S).PassControlledToLineArray(ISupportR(i_S), SSS, 0, P3)
                    Array_TransferSingleRowToDoubleArray(SSS, S, iR)
                End If
                If R.ISupportRL(i_S).IsActive Then
                    iR = iR + 1
                    R.ISupportRL(i_S).PassControlledToLineArray(ISupportRL(i_S), SSS, 0, P3)
                    Array_TransferSingleRowToDoubleArray(SSS, S, iR)
                End If
                If R.ISupportCHK(i_S).IsActive Then
                    iR = iR + 1
                    R.ISupportCHK(i_S).PassControlledToLineArray(ISupportCHK(i_S), SSS, 1, P3)
                    Array_TransferSingleRowToDoubleArray(SSS, S, iR)
                End If
                If R.ISupportCAPgeoSTR(i_S).IsActive Then
                    iR = iR + 1
                    R.ISupportCAPgeoSTR(i_S).PassControlledToLineArray(ISupportCAPgeoSTR(i_S), SSS, 1, P3)
                    Array_TransferSingleRowToDoubleArray(SSS, S, iR)
                End If
                If R.ISupportCAPstrSTR(i_S).IsActive Then
                    iR = iR + 1
                    R.ISupportCAPstrSTR(i_S).PassControlledToLineArray(ISupportCAPstrSTR(i_S), SSS, 1, P3)
                    Array_TransferSingleRowToDoubleArray(SSS, S, iR)
                End If
            Next

        End Sub
        '*********************************************************************
        ' RESULTS GENERATION FOR EACH DESIGN SECTIONS
        '*********************************************************************
        Public Sub PassResultsToGridWallDetail(ByRef R As GlobalResults, ByRef D As DataGridView, ByRef P3 As Project3D_Deep)
            ' Same copy as PassResultsToGridALL, for the wall detail table.
            D.RowHeadersWidth = 220
            Dim S As String(,)
            Try
                R.PassWallResultsToString(R, S, P3)
            Catch ex As Exception
            End Try
            Dim C As Integer
            Dim NRow As Integer
            Dim NCOL As Integer
            Dim i As Integer
            Dim j As Integer
            Dim SSS() As String
            Try
                NRow = S.GetUpperBound(1)
                NCOL = S.GetUpperBound(0)
                ReDim SSS(NCOL - 1)
                For i = 0 To NRow
                    For j = 1 To NCOL
                        C = j - 1
                        SSS(C) = S(j, i)
                    Next
                    D.Rows.Add(SSS)
                    D.Rows(i).HeaderCell.Value = S(0, i)
                Next
            Catch ex As Exception
            End Try

        End Sub
        '*********************************************************************
        Public Sub PassWallResultsToString(ByRef R As GlobalResults, ByRef S As String(,), ByRef P3 As Project3D_Deep)
            ' Wall-only table in which Mresults gives three rows: absolute, maximum and minimum.
            ' NumberOfResultRowsWall counts it three times to match.
            Dim N As Integer
            Dim iR As Integer
            Dim SSS(5) As String
            N = R.NumberOfResultRowsWall(R)
            If N < 0 Then
                ReDim S(5, 0)
                For iR = 0 To SSS.GetUpperBound(0)
                    If LangNumber = 1 Then
                        S(iR, 0) = "Risultati non disponibili"
                    Else
                        S(iR, 0) = "Results not available"
                    End If
                Next
                Exit Sub
            End If
            ReDim S(5, N)
            iR = -1
            If R.Mresults.IsActive Then
                iR = iR + 1
                R.Mresults.PassControlledToLineArray(Mresults, SSS, 0, P3)
                ' The label from PassControlledToLineArray is replaced so that the three moment
                ' rows can be told apart; the unit is added again here.
                SSS(0) = Mresults.Name & " ABS" & " (" & Mresults.MyUnit & ")"
                Array_TransferSingleRowToDoubleArray(SSS, S, iR)
            End If
            If R.Mresults.IsActive Then
                iR = iR + 1
                ' The +M row shows MaxVal and where it occurred.
                R.Mresults.PassControlledToLineArray(Mresults, SSS, 1, P3)
                SSS(0) = Mresults.Name & " +M" & " (" & Mresults.MyUnit & ")"
                Array_TransferSingleRowToDoubleArray(SSS, S, iR)
            End If
            If R.Mresults.IsActive Then
                iR = iR + 1
                ' The -M row shows MinVal and where it occurred.
                R.Mresults.PassControlledToLineArray(Mresults, SSS, -1, P3)
                SSS(0) = Mresults.Name & " -M" & " (" & Mresults.MyUnit & ")"
                Array_TransferSingleRowToDoubleArray(SSS, S, iR)
            End If

            If R.McheckResults.IsActive Then
                iR = iR + 1
                R.McheckResults.PassControlledToLineArray(McheckResults, SSS, 0, P3)
                Array_TransferSingleRowToDoubleArray(SSS, S, iR)
            End If


            If R.Mcap.IsActive Then
                iR = iR + 1
                R.Mcap.PassControlledToLineArray(Mcap, SSS, -1, P3)
                Array_TransferSingleRowToDoubleArray(SSS, S, iR)
            End If


            If R.Vresults.IsActive Then
                iR = iR + 1
                R.Vresults.PassControlledToLineArray(Vresults, SSS, 0, P3)
                Array_TransferSingleRowToDoubleArray(SSS, S, iR)
            End If
            If R.VcheckResults.IsActive Then
                iR = iR + 1
                R.VcheckResults.PassControlledToLineArray(VcheckResults, SSS, 0, P3)
                Array_TransferSingleRowToDoubleArray(SSS, S, iR)
            End If
            If R.Vcap.IsActive Then
                iR = iR + 1
                R.Vcap.PassControlledToLineArray(Vcap, SSS, -1, P3)
                Array_TransferSingleRowToDoubleArray(SSS, S, iR)
            End If

        End Sub
        '*********************************************************************
        Public Function NumberOfResultRowsWall(ByRef R As GlobalResults) As Integer
            ' Last row index for PassWallResultsToString, with Mresults counted once for each of
            ' its ABS, +M and -M rows. Example: with only Mresults active, the result is 2.
            NumberOfResultRowsWall = -1
            If R.Mresults.IsActive Then NumberOfResultRowsWall = NumberOfResultRowsWall + 1
            If R.Mresults.IsActive Then NumberOfResultRowsWall = NumberOfResultRowsWall + 1
            If R.Mresults.IsActive Then NumberOfResultRowsWall = NumberOfResultRowsWall + 1
            If R.McheckResults.IsActive Then NumberOfResultRowsWall = NumberOfResultRowsWall + 1
            If R.Mcap.IsActive Then NumberOfResultRowsWall = NumberOfResultRowsWall + 1
            If R.Vresults.IsActive Then NumberOfResultRowsWall = NumberOfResultRowsWall + 1
            If R.VcheckResults.IsActive Then NumberOfResultRowsWall = NumberOfResultRowsWall + 1
            If R.Vcap.IsActive Then NumberOfResultRowsWall = NumberOfResultRowsWall + 1

        End Function
        '*************************************************************************************************
        '*************************************************************************************************
        Public Sub PassResultsToGridWallvsStage(ByRef R As GlobalResults, ByRef D As DataGridView, ByVal iW As Integer, ByRef P3 As Project3D_Deep)
            ' Builds the moment-versus-stage table over all design sections in P3 and adds one
            ' grid column per section, titled with that section's name. Each data column of the
            ' table must match a design section; an extra column makes DesignSections(j - 1)
            ' throw, and the Try stops the fill.
            D.RowHeadersWidth = 220
            Dim S As String(,)
            Try
                MOD_DesignSections.CreateSummaryTableWallMvsStage(P3.DesignSections, 0, -1, S, 0, P3.GeneralInfo)
            Catch ex As Exception
            End Try
            Dim C As Integer
            Dim NRow As Integer
            Dim NCOL As Integer
            Dim i As Integer
            Dim j As Integer
            Dim SSS() As String
            Try
                NRow = S.GetUpperBound(1)
                NCOL = S.GetUpperBound(0)
                For j = 1 To NCOL
                    D.Columns.Add("COL" & j, P3.DesignSections(j - 1).Name)
                    ' Sorting is switched off so that the rows stay in stage order.
                    D.Columns(j - 1).SortMode = DataGridViewColumnSortMode.NotSortable
                Next
                ReDim SSS(NCOL - 1)
                For i = 0 To NRow
                    For j = 1 To NCOL
                        C = j - 1
                        SSS(C) = S(j, i)
                    Next
                    D.Rows.Add(SSS)
                    D.Rows(i).HeaderCell.Value = S(0, i)
                Next
            Catch ex As Exception
            End Try
        End Sub

        '*************************************************************************************************
        '*************************************************************************************************
        Public Sub PassResultsToGridSupportsVsStage(ByRef R As GlobalResults, ByRef D As DataGridView, ByRef P3 As Project3D_Deep)
            ' Reaction-versus-stage table over all design sections, with one titled column per
            ' section as in PassResultsToGridWallvsStage.
            D.RowHeadersWidth = 220
            Dim S As String(,)
            Try
                MOD_DesignSections.CreateSummaryTableSupportRLvsStage(P3.DesignSections, -1, S, 0, P3.GeneralInfo)
            Catch ex As Exception
            End Try
            Dim C As Integer
            Dim NRow As Integer
            Dim NCOL As Integer
            Dim i As Integer
            Dim j As Integer
            Dim SSS() As String
            Try
                NRow = S.GetUpperBound(1)
                NCOL = S.GetUpperBound(0)
                For j = 1 To NCOL
                    D.Columns.Add("COL" & j, P3.DesignSections(j - 1).Name)
                    D.Columns(j - 1).SortMode = DataGridViewColumnSortMode.NotSortable
                Next
                ReDim SSS(NCOL - 1)
                For i = 0 To NRow
                    For j = 1 To NCOL
                        C = j - 1
                        SSS(C) = S(j, i)
                    Next
                    D.Rows.Add(SSS)
                    D.Rows(i).HeaderCell.Value = S(0, i)
                Next
            Catch ex As Exception
            End Try
        End Sub
        '*************************************************************************************************
        '       SUPPORT VS STAGE FOR eACH DESIGN SECTION
        '*************************************************************************************************

        Public Sub PassResultsToGridSupportsVsStageDS(ByRef R As GlobalResults, ByRef D As DataGridView, ByRef DS As DesignSection, PerUnitLB As Boolean)
            ' Builds the reaction-versus-stage table for one section and names one column per
            ' support. Each title shows the support's elevation rounded to 3 decimals, and either
            ' a force-per-length unit or the spacing the reaction acts over, depending on
            ' PerUnitLB.
            D.RowHeadersWidth = 220
            Dim S As String(,)
            Dim SName As String
            Dim NS As Integer = -1
            Try
                ' PerUnitLB is passed to the table builder, so the values match the column titles
                ' chosen below.
                DS.GenerateSupportRvsStageTable(DS.Supports, S, PerUnitLB)
            Catch EX As Exception
            End Try
            Try
                ' NS decides between per-support column titles and a single column headed No
                ' Supports.
                NS = DS.Supports.Count - 1
            Catch EX As Exception
                NS = -1
            End Try
            Dim C As Integer
            Dim NRow As Integer
            Dim NCOL As Integer
            Dim i_S As Integer
            Dim iR As Integer
            Dim SSS() As String
            Try
                NRow = S.GetUpperBound(1)
                NCOL = S.GetUpperBound(0)
                If NS >= 0 Then
                    For i_S = 1 To NCOL
                        C = i_S - 1
                        If LangNumber = 1 Then
                            If PerUnitLB Then
                                ' Support numbers in the titles count from 0, matching the column
                                ' index C.
                                SName = "Supporto " & C & " Reazione (z= " & Math.Round(DS.Supports(C).Z, 3) & ") " & DS.ProjectInfo.UnitF & "/" & DS.ProjectInfo.UnitL
                            Else
                                SName = "Supporto " & C & " Reazione (z= " & Math.Round(DS.Supports(C).Z, 3) & ") " & DS.ProjectInfo.UnitF & " at " & Math.Round(DS.Supports(C).S, 3) & " " & DS.ProjectInfo.UnitL
                            End If
                        Else
                            If PerUnitLB Then
                                SName = "Support #" & C & " Reaction (EL= " & Math.Round(DS.Supports(C).Z, 3) & ") " & DS.ProjectInfo.UnitF & "/" & DS.ProjectInfo.UnitL
                            Else
                                SName = "Support #" & C & " Reaction (EL= " & Math.Round(DS.Supports(C).Z, 3) & ") " & DS.ProjectInfo.UnitF & " at " & Math.Round(DS.Supports(C).S, 3) & " " & DS.ProjectInfo.UnitL
                            End If
                        End If
                        D.Columns.Add("COL" & C, SName)
                        D.Columns(C).SortMode = DataGridViewColumnSortMode.NotSortable
                    Next
                Else
                    If LangNumber = 1 Then
                        SName = "Nessun supporto"
                    Else
                        SName = "No Supports"
                    End If
                    ' With no supports only one column is added, so the rows below fit only if the
                    ' table has a single data column.
                    D.Columns.Add("COL1", SName)
                End If
                ' SSS holds NCOL cells, taken from the table and not from the number of columns
                ' added above.
                ReDim SSS(NCOL - 1)
                For iR = 0 To NRow
                    For i_S = 1 To NCOL
                        C = i_S - 1
                        SSS(C) = S(i_S, iR)
                    Next
                    D.Rows.Add(SSS)
                    D.Rows(iR).HeaderCell.Value = S(0, iR)
                Next
            Catch EX As Exception
            End Try
        End Sub

        '*************************************************************************************************
        Public Sub PassResultsToGridSupportCheckVsStageDS(ByRef R As GlobalResults, ByRef D As DataGridView, ByRef DS As DesignSection, PerUnitLB As Boolean)
            ' Per-stage stress checks for one section's supports, with column titles that show
            ' each support's elevation rounded to 3 decimals.
            D.RowHeadersWidth = 220
            Dim S As String(,)
            Dim SName As String
            Dim NS As Integer = -1
            Try
                DS.GenerateSupportCheckvsStageTable(DS.Supports, S)
            Catch EX As Exception
            End Try
            Try
                NS = DS.Supports.Count - 1
            Catch EX As Exception
                NS = -1
            End Try
            Dim C As Integer
            Dim NRow As Integer
            Dim NCOL As Integer
            Dim i As Integer
            Dim j As Integer
            Dim SSS() As String
            Try
                NRow = S.GetUpperBound(1)
                NCOL = S.GetUpperBound(0)
                If NS >= 0 Then
                    For j = 1 To NCOL
                        C = j - 1
                        If LangNumber = 1 Then
                            SName = "TSF Supporto " & C & "(z= " & Math.Round(DS.Supports(C).Z, 3) & ") "
                        Else
                            SName = "Stress-check Support #" & C & "(EL= " & Math.Round(DS.Supports(C).Z, 3) & ") "
                        End If
                        D.Columns.Add("COL" & C, SName)
                        D.Columns(C).SortMode = DataGridViewColumnSortMode.NotSortable
                    Next
                Else
                    If LangNumber = 1 Then
                        SName = "Nessun supporto"
                    Else
                        SName = "No Supports"
                    End If
                    D.Columns.Add("COL1", SName)
                End If
                ReDim SSS(NCOL - 1)
                For i = 0 To NRow
                    For j = 1 To NCOL
                        C = j - 1
                        SSS(C) = S(j, i)
                    Next
                    D.Rows.Add(SSS)
                    D.Rows(i).HeaderCell.Value = S(0, i)
                Next
            Catch EX As Exception
            End Try
        End Sub
        '*************************************************************************************************
        Public Sub PassResultsToGridWallShearvsStage(ByRef R As GlobalResults, ByRef D As DataGridView, ByVal iW As Integer, ByRef P3 As Project3D_Deep)
            ' Shear counterpart of PassResultsToGridWallvsStage, with one column per design
            ' section.
            D.RowHeadersWidth = 220
            Dim S As String(,)
            Try
                MOD_DesignSections.CreateSummaryTableWallVvsStage(P3.DesignSections, 0, -1, S, 0, False, P3.GeneralInfo)
            Catch ex As Exception
            End Try
            Dim C As Integer
            Dim NRow As Integer
            Dim NCOL As Integer
            Dim i As Integer
            Dim j As Integer
            Dim SSS() As String
            Try
                NRow = S.GetUpperBound(1)
                NCOL = S.GetUpperBound(0)
                For j = 1 To NCOL
                    D.Columns.Add("COL" & j, P3.DesignSections(j - 1).Name)
                    D.Columns(j - 1).SortMode = DataGridViewColumnSortMode.NotSortable
                Next
                ReDim SSS(NCOL - 1)
                For i = 0 To NRow
                    For j = 1 To NCOL
                        C = j - 1
                        SSS(C) = S(j, i)
                    Next
                    D.Rows.Add(SSS)
                    D.Rows(i).HeaderCell.Value = S(0, i)
                Next
            Catch ex As Exception
            End Try
        End Sub
        '*************************************************************************************************
        '*************************************************************************************************
        Public Sub PassToeFSResultsToGrid(ByRef D As DataGridView, ByRef ST As List(Of Stage), ByRef DS As DesignSection)
            ' Builds the toe factor-of-safety table for the given stages and copies it into D. The
            ' grid needs six data columns for table columns 1 to 6.
            D.RowHeadersWidth = 220
            Dim S As String(,)
            Try
                GenerateToeFStable(ST, S, DS)
            Catch ex As Exception
            End Try
            Dim C As Integer
            Dim NRow As Integer
            Dim NCOL As Integer
            Dim i As Integer
            Dim j As Integer
            Dim SSS() As String
            Try
                NRow = S.GetUpperBound(1)
                NCOL = S.GetUpperBound(0)

                ReDim SSS(NCOL - 1)
                For i = 0 To NRow
                    For j = 1 To NCOL
                        C = j - 1
                        SSS(C) = S(j, i)
                    Next
                    D.Rows.Add(SSS)
                    D.Rows(i).HeaderCell.Value = S(0, i)
                Next
            Catch ex As Exception
            End Try
        End Sub
        '*************************************************************************************************
        Public Sub GenerateToeFStable(ByRef ST As List(Of Stage), ByRef S As String(,), ByRef DS As DesignSection)
            ' One row per stage in a (6, N) table, with the stage label in column 0. Columns 1 to
            ' 4 hold the overall, passive, rotational and embedment classic FS, column 5 the
            ' mobilised FS and column 6 FS_Active. Each value is rounded to 3 decimals, or shown
            ' as N/A when its method or flag is off.
            Try
                Dim i_S As Integer
                Dim N As Integer = ST.Count - 1
                ' For an empty stage list N is -1, and the table has no rows.
                ReDim S(6, N)
                For i_S = 0 To N
                    If LangNumber = 1 Then
                        ' Stage labels use the position in the list, not a stored stage name.
                        S(0, i_S) = "Fase " & i_S
                    Else
                        S(0, i_S) = "Stage " & i_S
                    End If
                    If DS.UseConventional Then
                        ' The overall FS is written only when at least one classic check is
                        ' requested; otherwise that cell stays Nothing instead of N/A.
                        If ST(i_S).Use_FS_Embed Or ST(i_S).Use_FS_PAS Or ST(i_S).Use_FS_ROT Then S(1, i_S) = Math.Round(ST(i_S).ToeFS, 3)
                        If ST(i_S).Use_FS_PAS Then S(2, i_S) = Math.Round(ST(i_S).ToeFSpas, 3) Else S(2, i_S) = "N/A"
                        If ST(i_S).Use_FS_ROT Then S(3, i_S) = Math.Round(ST(i_S).ToeFSrot, 3) Else S(3, i_S) = "N/A"
                        If ST(i_S).Use_FS_Embed Then S(4, i_S) = Math.Round(ST(i_S).ToeFSembed, 3) Else S(4, i_S) = "N/A"
                    Else
                        S(1, i_S) = "N/A"
                        S(2, i_S) = "N/A"
                        S(3, i_S) = "N/A"
                        S(4, i_S) = "N/A"
                    End If
                    If DS.UseSprings Then S(5, i_S) = Math.Round(ST(i_S).ToeFS_Mob, 3) Else S(5, i_S) = "N/A"
                    If DS.UseSprings Then
                        ' A negative FS_Active is shown as a failed or unavailable calculation
                        ' instead of as a number.
                        If ST(i_S).FS_Active >= 0.0# Then S(6, i_S) = Math.Round(ST(i_S).FS_Active, 3) Else S(6, i_S) = "Calc. failed or N/A"
                    Else
                        S(6, i_S) = "N/A"
                    End If
                Next
            Catch ex As Exception
            End Try
        End Sub
        '*************************************************************************************************
        '*************************************************************************************************
        Public Sub PassToeFSResultsResistDriveToGrid(ByRef D As DataGridView, ByRef ST As List(Of Stage), ByRef DS As DesignSection)
            D.RowHeadersWidth = 220
            Dim S As String(,)
            Try
                ' Same copy as PassToeFSResultsToGrid, for the resisting/driving table, which
                ' needs seven data columns.
                GenerateToeFSResistDriveTable(ST, S, DS)
            Catch ex As Exception
            End Try
            Dim C As Integer
            Dim NRow As Integer
            Dim NCOL As Integer
            Dim i As Integer
            Dim j As Integer
            Dim SSS() As String
            Try
                NRow = S.GetUpperBound(1)
                NCOL = S.GetUpperBound(0)

                ReDim SSS(NCOL - 1)
                For i = 0 To NRow
                    For j = 1 To NCOL
                        C = j - 1
                        SSS(C) = S(j, i)
                    Next
                    D.Rows.Add(SSS)
                    D.Rows(i).HeaderCell.Value = S(0, i)
                Next
            Catch ex As Exception
            End Try
        End Sub
        '*************************************************************************************************
        Public Sub GenerateToeFSResistDriveTable(ByRef ST As List(Of Stage), ByRef S As String(,), ByRef DS As DesignSection)
            ' Shows, for each stage, resisting/driving pairs as text for each check, with forces
            ' to 3 decimals and moments to 2. The soil and water earthquake forces are added when
            ' the stage uses earthquake loading.
            Try
                Dim i_S As Integer
                Dim N As Integer = ST.Count - 1
                ReDim S(7, N)
                For i_S = 0 To N
                    If LangNumber = 1 Then
                        S(0, i_S) = "Fase " & i_S
                    Else
                        S(0, i_S) = "Stage " & i_S
                    End If

                    If DS.UseConventional Then
                        If ST(i_S).Use_FS_PAS Then S(1, i_S) = Math.Round(ST(i_S).ToeFSpas_Fres, 3) & "/" & Math.Round(ST(i_S).ToeFSpas_Fdr, 3) Else S(1, i_S) = "N/A"
                        If ST(i_S).Use_FS_ROT Then S(2, i_S) = Math.Round(ST(i_S).ToeFSrot_Mres, 2) & "/" & Math.Round(ST(i_S).ToeFSrot_Mdr, 2) Else S(2, i_S) = "N/A"
                        If ST(i_S).Use_FS_Embed Then
                            ' The embedment pair is actual length over required length. Example:
                            ' ReqToe 4.2 with ToeFSembed 1.5 gives "6.3/4.2". When both round to
                            ' zero the text is "0/0", which is replaced by N/A.
                            S(3, i_S) = Math.Round(ST(i_S).ReqToe * ST(i_S).ToeFSembed, 2) & "/" & Math.Round(ST(i_S).ReqToe, 2)
                            If S(3, i_S) = "0/0" Then S(3, i_S) = "N/A"
                        Else
                            S(3, i_S) = "N/A"
                        End If
                    Else
                        S(1, i_S) = "N/A"
                        S(2, i_S) = "N/A"
                        S(3, i_S) = "N/A"
                    End If
                    ' Resisting over driving force for the mobilised passive check, shown only for
                    ' spring analyses.
                    If DS.UseSprings Then S(4, i_S) = Math.Round(ST(i_S).ToeFSmob_Fres, 3) & "/" & Math.Round(ST(i_S).ToeFSmob_Fdr, 3) Else S(4, i_S) = "N/A"

                    ' The true and theoretical FS_Active are shown as a pair.
                    If DS.UseSprings Then S(5, i_S) = Math.Round(ST(i_S).FS_Active_TRUE, 3) & "/" & Math.Round(ST(i_S).FS_Active_Theory, 3) Else S(5, i_S) = "N/A"


                    ' Earthquake forces depend only on EQ_Use, not on the analysis method chosen
                    ' for the section.
                    If ST(i_S).EQ_Use Then
                        S(6, i_S) = Math.Round(ST(i_S).EQ_FEQsoil, 3)
                        S(7, i_S) = Math.Round(ST(i_S).EQ_FEQwater, 3)
                    Else
                        S(6, i_S) = "N/A"
                        S(7, i_S) = "N/A"
                    End If
                Next
            Catch ex As Exception
            End Try
        End Sub

        '***************************************************************************************
        Public Sub PassResultsToGridAllDesignSections(ByRef R As GlobalResults, ByRef D As DataGridView, UpdateMyUnitsB As Boolean, ByRef P3 As Project3D_Deep)
            ' Summary with one row per design section. With UpdateMyUnitsB set, units are added to
            ' the header text of columns 0 to 3. They are added again on every call that sets the
            ' flag, so it should be set only on the first fill.
            D.RowHeadersWidth = 220
            Dim S As String(,)
            Try
                MOD_DesignSections.CreateSummaryTableAllDesignSections(P3.DesignSections, S)
            Catch ex As Exception
            End Try
            Dim C As Integer
            Dim NRow As Integer
            Dim NCOL As Integer
            Dim i As Integer
            Dim j As Integer
            Dim SSS() As String
            Try
                NRow = S.GetUpperBound(1)
                NCOL = S.GetUpperBound(0)

                ReDim SSS(NCOL - 1)
                If UpdateMyUnitsB Then
                    D.Columns(0).HeaderText = D.Columns(0).HeaderText & " (" & P3.GeneralInfo.UnitM & "/" & P3.GeneralInfo.UnitL & ")"
                    D.Columns(1).HeaderText = D.Columns(1).HeaderText & " (" & P3.GeneralInfo.UnitF & "/" & P3.GeneralInfo.UnitL & ")"
                    D.Columns(2).HeaderText = D.Columns(2).HeaderText & " (" & P3.GeneralInfo.UnitD & ")"
                    D.Columns(3).HeaderText = D.Columns(3).HeaderText & " (" & P3.GeneralInfo.UnitF & "/" & P3.GeneralInfo.UnitL & ")"
                End If
                For i = 0 To NRow
                    For j = 1 To NCOL
                        C = j - 1
                        SSS(C) = S(j, i)
                    Next
                    D.Rows.Add(SSS)
                    D.Rows(i).HeaderCell.Value = S(0, i)
                Next
            Catch ex As Exception
            End Try
        End Sub
        Public Sub PassResultsToGridAllDesignSectionsExtendedView(ByRef R As GlobalResults, ByRef D As DataGridView, UpdateMyUnitsB As Boolean, OptionIncludeWallElementsB As Boolean, ByRef P3 As Project3D_Deep)
            ' Fills the extended summary for all design sections, then paints red the cells whose
            ' values cross their limits. The colour settings below are outside any Try and write
            ' up to index 26, so the grid must have at least 27 columns.
            D.RowHeadersWidth = 220
            Dim S As String(,)
            Dim i As Integer
            Dim j As Integer
            Dim C As Integer
            Dim NRow As Integer
            Dim NCOL As Integer
            Dim SSS() As String
            Try
                MOD_DesignSections.CreateSummaryTableAllDesignSectionsExtendedView(P3.DesignSections, S, OptionIncludeWallElementsB, P3)
            Catch ex As Exception
            End Try

            Try
                NRow = S.GetUpperBound(1)
                NCOL = S.GetUpperBound(0)

                ReDim SSS(NCOL - 1)
                If UpdateMyUnitsB Then
                    ' Header units are added only when UpdateMyUnitsB is set. They repeat on every
                    ' call that sets it.
                    D.Columns(1).HeaderText = D.Columns(1).HeaderText & " (" & P3.GeneralInfo.UnitD & ")"
                    D.Columns(2).HeaderText = D.Columns(2).HeaderText & " (" & P3.GeneralInfo.UnitD & ")"
                    D.Columns(3).HeaderText = D.Columns(3).HeaderText & " (" & P3.GeneralInfo.UnitM & "/" & P3.GeneralInfo.UnitL & ")"
                    D.Columns(4).HeaderText = D.Columns(4).HeaderText & " (" & P3.GeneralInfo.UnitM & ")"
                    D.Columns(5).HeaderText = D.Columns(5).HeaderText & " (" & P3.GeneralInfo.UnitF & "/" & P3.GeneralInfo.UnitL & ")"
                    D.Columns(6).HeaderText = D.Columns(6).HeaderText & " (" & P3.GeneralInfo.UnitF & ")"
                    D.Columns(12).HeaderText = D.Columns(12).HeaderText & " (" & P3.GeneralInfo.UnitF & "/" & P3.GeneralInfo.UnitL & ")"
                    D.Columns(13).HeaderText = D.Columns(13).HeaderText & " (" & P3.GeneralInfo.UnitF & ")"
                    ' Column 25 gets a volume-per-hour unit built from the length unit; for
                    ' example, "m" gives "m3/hr".
                    D.Columns(25).HeaderText = D.Columns(25).HeaderText & " (" & P3.GeneralInfo.UnitL & "3/hr)"
                    D.Columns(29).HeaderText = D.Columns(29).HeaderText & " (" & P3.GeneralInfo.UnitF & ")"
                    D.Columns(30).HeaderText = D.Columns(30).HeaderText & " (" & P3.GeneralInfo.UnitFy & ")"
                End If
                For i = 0 To NRow
                    For j = 1 To NCOL
                        C = j - 1
                        SSS(C) = S(j, i)
                    Next
                    D.Rows.Add(SSS)
                    D.Rows(i).HeaderCell.Value = S(0, i)
                Next
            Catch ex As Exception

            End Try
            '****************************************
            C = D.Columns.Count - 1
            ' One slot per grid column. Slots not set below stay False, so their columns are not
            ' painted.
            Dim ExamineColB(C) As Boolean
            Dim ColLimit(C) As Double
            Dim RedIfSmallerB(C) As Boolean

            ' Column 0 is judged by the section's calculation state, not its value, because
            ' ColZeroIsStateB is passed as True.
            C = 0
            ExamineColB(C) = True
            ColLimit(C) = 1.0#
            RedIfSmallerB(C) = False

            ' Columns 7 to 16, with RedIfSmallerB False, turn red when the value is 1.0 or more.
            ' For example, 1.02 is painted and 0.98 is not.
            C = 7
            ExamineColB(C) = True
            ColLimit(C) = 1.0#
            RedIfSmallerB(C) = False
            C = 8
            ExamineColB(C) = True
            ColLimit(C) = 1.0#
            RedIfSmallerB(C) = False
            C = 9
            ExamineColB(C) = True
            ColLimit(C) = 1.0#
            RedIfSmallerB(C) = False
            C = 10
            ExamineColB(C) = True
            ColLimit(C) = 1.0#
            RedIfSmallerB(C) = False
            C = 11
            ExamineColB(C) = True
            ColLimit(C) = 1.0#
            RedIfSmallerB(C) = False

            C = 14
            ExamineColB(C) = True
            ColLimit(C) = 1.0#
            RedIfSmallerB(C) = False
            C = 15
            ExamineColB(C) = True
            ColLimit(C) = 1.0#
            RedIfSmallerB(C) = False
            C = 16
            ExamineColB(C) = True
            ColLimit(C) = 1.0#
            RedIfSmallerB(C) = False

            ' Columns 17 and above, with RedIfSmallerB True, turn red when the value is at or
            ' below the limit. For example, an FS of 0.98 against 1.0 is painted.
            C = 17
            ExamineColB(C) = True
            ColLimit(C) = 1.0#
            RedIfSmallerB(C) = True
            C = 18
            ExamineColB(C) = True
            ColLimit(C) = 1.0#
            RedIfSmallerB(C) = True
            C = 19
            ExamineColB(C) = True
            ColLimit(C) = 1.0#
            RedIfSmallerB(C) = True
            C = 20
            ExamineColB(C) = True
            ColLimit(C) = 1.0#
            RedIfSmallerB(C) = True
            C = 22
            ExamineColB(C) = True
            ColLimit(C) = 1.0#
            RedIfSmallerB(C) = True
            ' Column 23 has a limit of 1.05 but is not examined, so it is never painted.
            C = 23
            ExamineColB(C) = False
            ColLimit(C) = 1.05#
            RedIfSmallerB(C) = True
            C = 24
            ExamineColB(C) = True
            ColLimit(C) = 1.0#
            RedIfSmallerB(C) = True
            ' Column 26 uses the limit 1.05, so an FS of 1.04 is painted.
            C = 26
            ExamineColB(C) = True
            ColLimit(C) = 1.05#
            RedIfSmallerB(C) = True
            ' For the state check of column 0, rows are matched to P3.DesignSections by position.
            ColorDatagridViewCellsAllCellsALlDS(D, ExamineColB, P3.DesignSections, ColLimit, RedIfSmallerB, True)

        End Sub

        '****************************************************************************
        Public Sub PassResultsToGridAllDesignSectionsExtendedViewOneDS(ByRef R As GlobalResults, ByRef D As DataGridView, ByRef DS As DesignSection, ByRef UpdateMyUnitsB As Boolean, ByRef OptionIncludeWallElementsB As Boolean, ByRef iW As Integer, ByRef P3 As Project3D_Deep)
            ' Extended summary for one design section: for all walls when iW is negative,
            ' otherwise for wall iW. The limits for the factor-of-safety columns come from the
            ' required values stored on wall 0's first stage.
            D.RowHeadersWidth = 220
            Dim S As String(,)
            Dim i As Integer
            Dim j As Integer
            Dim C As Integer
            Dim NRow As Integer
            Dim NCOL As Integer
            Dim SSS() As String
            ' Two builder overloads: one without iW for the whole section, one with iW for a
            ' single wall.
            If iW < 0 Then
                Try
                    MOD_DesignSections.CreateSummaryTableAllDesignSectionsExtendedViewOneDS(DS, S, OptionIncludeWallElementsB, P3)
                Catch ex As Exception
                End Try
            Else
                Try
                    MOD_DesignSections.CreateSummaryTableAllDesignSectionsExtendedViewOneDS(DS, S, OptionIncludeWallElementsB, iW, P3)
                Catch ex As Exception
                End Try
            End If
            Try
                ' Units are added to the headers before the rows are added. This Try keeps a grid
                ' with fewer columns from stopping the fill.
                If UpdateMyUnitsB Then
                    D.Columns(1).HeaderText = D.Columns(1).HeaderText & " (" & P3.GeneralInfo.UnitD & ")"
                    D.Columns(2).HeaderText = D.Columns(2).HeaderText & " (" & P3.GeneralInfo.UnitD & ")"
                    D.Columns(3).HeaderText = D.Columns(3).HeaderText & " (" & P3.GeneralInfo.UnitM & "/" & P3.GeneralInfo.UnitL & ")"
                    D.Columns(4).HeaderText = D.Columns(4).HeaderText & " (" & P3.GeneralInfo.UnitM & ")"
                    D.Columns(5).HeaderText = D.Columns(5).HeaderText & " (" & P3.GeneralInfo.UnitF & "/" & P3.GeneralInfo.UnitL & ")"
                    D.Columns(6).HeaderText = D.Columns(6).HeaderText & " (" & P3.GeneralInfo.UnitF & ")"
                    D.Columns(12).HeaderText = D.Columns(12).HeaderText & " (" & P3.GeneralInfo.UnitF & "/" & P3.GeneralInfo.UnitL & ")"
                    D.Columns(13).HeaderText = D.Columns(13).HeaderText & " (" & P3.GeneralInfo.UnitF & ")"
                    D.Columns(25).HeaderText = D.Columns(25).HeaderText & " (" & P3.GeneralInfo.UnitL & "3/hr)"
                    D.Columns(29).HeaderText = D.Columns(29).HeaderText & " (" & P3.GeneralInfo.UnitF & ")"
                    D.Columns(30).HeaderText = D.Columns(30).HeaderText & " (" & P3.GeneralInfo.UnitFy & ")"
                End If
            Catch ex As Exception
            End Try

            Try
                NRow = S.GetUpperBound(1)
                NCOL = S.GetUpperBound(0)

                ReDim SSS(NCOL - 1)
                For i = 0 To NRow
                    For j = 1 To NCOL
                        C = j - 1
                        SSS(C) = S(j, i)
                    Next
                    D.Rows.Add(SSS)
                    D.Rows(i).HeaderCell.Value = S(0, i)
                Next
            Catch ex As Exception

            End Try
            '****************************************
            C = D.Columns.Count - 1
            ' One slot per column, as in the all-sections view. The assignments below need at
            ' least 27 columns.
            Dim ExamineColB(C) As Boolean
            Dim ColLimit(C) As Double
            Dim RedIfSmallerB(C) As Boolean

            C = 0
            ExamineColB(C) = True
            ColLimit(C) = 1.0#
            RedIfSmallerB(C) = False

            C = 7
            ExamineColB(C) = True
            ColLimit(C) = 1.0#
            RedIfSmallerB(C) = False
            C = 8
            ExamineColB(C) = True
            ColLimit(C) = 1.0#
            RedIfSmallerB(C) = False
            C = 9
            ExamineColB(C) = True
            ColLimit(C) = 1.0#
            RedIfSmallerB(C) = False
            C = 10
            ExamineColB(C) = True
            ColLimit(C) = 1.0#
            RedIfSmallerB(C) = False
            C = 11
            ExamineColB(C) = True
            ColLimit(C) = 1.0#
            RedIfSmallerB(C) = False

            C = 14
            ExamineColB(C) = True
            ColLimit(C) = 1.0#
            RedIfSmallerB(C) = False
            C = 15
            ExamineColB(C) = True
            ColLimit(C) = 1.0#
            RedIfSmallerB(C) = False
            C = 16
            ExamineColB(C) = True
            ColLimit(C) = 1.0#
            RedIfSmallerB(C) = False

            C = 17
            ExamineColB(C) = True
            ColLimit(C) = 1.0#
            ' ToeFSvalWarning receives the required basal FS and the default 1.0 and returns the
            ' limit for this column. Columns 18 to 20 and 24 get their limits the same way from
            ' the passive, rotation, length and heave requirements.
            ColLimit(C) = DS.Staging(0).S(0).ToeFSvalWarning(DS.Staging(0).S(0).ToeFS_required.FS_Basal, ColLimit(C))
            RedIfSmallerB(C) = True
            C = 18
            ExamineColB(C) = True
            ColLimit(C) = 1.0#
            ColLimit(C) = DS.Staging(0).S(0).ToeFSvalWarning(DS.Staging(0).S(0).ToeFS_required.FS_toe_Passive, ColLimit(C))
            RedIfSmallerB(C) = True
            C = 19
            ExamineColB(C) = True
            ColLimit(C) = 1.0#
            ColLimit(C) = DS.Staging(0).S(0).ToeFSvalWarning(DS.Staging(0).S(0).ToeFS_required.FS_toe_Rotation, ColLimit(C))
            RedIfSmallerB(C) = True
            C = 20
            ExamineColB(C) = True
            ColLimit(C) = 1.0#
            ColLimit(C) = DS.Staging(0).S(0).ToeFSvalWarning(DS.Staging(0).S(0).ToeFS_required.FS_toe_Length, ColLimit(C))
            RedIfSmallerB(C) = True
            C = 22
            ExamineColB(C) = True
            ColLimit(C) = 1.0#
            RedIfSmallerB(C) = True
            C = 23
            ExamineColB(C) = False
            ColLimit(C) = 1.05#
            RedIfSmallerB(C) = True
            C = 24
            ExamineColB(C) = True
            ColLimit(C) = 1.0#
            ColLimit(C) = DS.Staging(0).S(0).ToeFSvalWarning(DS.Staging(0).S(0).ToeFS_required.FS_HYD, ColLimit(C))
            RedIfSmallerB(C) = True
            C = 26
            ExamineColB(C) = True
            ColLimit(C) = 1.05#
            RedIfSmallerB(C) = True
            ' Rows are matched to the stages of wall iW by position, or of wall 0 for the whole
            ' section.
            ColorDatagridViewCellsAllCellsALlStages(D, ExamineColB, DS.Staging(Math.Max(iW, 0)).S, ColLimit, RedIfSmallerB, True, DS)

        End Sub
        '****************************************************************************
        Public Sub PassResultsToGridKaKpOneDSOneWall(ByRef DD As DataGridView, ByRef DU As DataGridView, ByRef DS As DesignSection, ByRef UpdateMyUnitsB As Boolean, ByRef Windex As Integer, ByRef MyB As Boring, ByRef DS_Index As Integer, ByRef P3 As Project3D_Deep)
            ' Fills two grids with the stage earth-pressure assumptions for wall Windex: DD from S
            ' and DU from SS. A scratch file numbered DS_Index + 100 is opened before the tables
            ' are built and closed after, even when building throws, because the Try sits between
            ' the two calls.
            Dim S As String(,)
            Dim SS As String(,)
            Dim ITRY As Integer = DS.Return_CurrentUserSoilCode
            Dim SWK As ScratchWriter = New ScratchWriter
            SWK.StartFile(DS_Index + 100)
            Try
                MOD_DesignSections.GenerateStageAngleKaKpAssumptionsTable(S, SS, DS, DS.Staging(Windex).S, MyB, DS.Staging(Windex).Wres, DS.Staging(Windex).Water, False, P3.Soils, ITRY, Windex, DS_Index, SWK, P3)
            Catch ex As Exception
            End Try
            SWK.CloseFile()
            Try
                ' Both grids lose their rows but keep their columns, whose headers get units
                ' below.
                DD.Rows.Clear()
            Catch ex As Exception
            End Try
            Try
                DU.Rows.Clear()
            Catch ex As Exception
            End Try
            Dim NCOL As Integer
            Dim NROW As Integer
            Dim C As Integer
            Dim iCOL As Integer
            Dim iRow As Integer
            Dim SSS() As String
            Try
                ' S and SS share the (column, row) layout. Each grid is filled in its own Try, so
                ' a missing SS does not affect DD.
                NROW = S.GetUpperBound(1)
                NCOL = S.GetUpperBound(0)
                DD.RowHeadersWidth = 130
                ReDim SSS(NCOL - 1)
                ' The grid needs at least seven columns for these settings and the unit headers;
                ' otherwise the Try ends before any row is added.
                DD.Columns(2).DefaultCellStyle.WrapMode = DataGridViewTriState.True
                DD.Columns(2).Width = 200
                If UpdateMyUnitsB Then
                    DD.Columns(5).HeaderText = DD.Columns(5).HeaderText & " (" & P3.GeneralInfo.UnitS & ")"
                    DD.Columns(6).HeaderText = DD.Columns(6).HeaderText & " (" & P3.GeneralInfo.UnitS & ")"
                End If
                For iRow = 0 To NROW
                    For iCOL = 1 To NCOL
                        C = iCOL - 1
                        SSS(C) = S(iCOL, iRow)
                        ' Empty cells are shown as N/A.
                        If SSS(C) = "" Then SSS(C) = "N/A"
                    Next
                    DD.Rows.Add(SSS)
                    DD.Rows(iRow).HeaderCell.Value = S(0, iRow)
                Next
            Catch ex As Exception
            End Try
            Try
                NROW = SS.GetUpperBound(1)
                NCOL = SS.GetUpperBound(0)
                DU.Columns(2).DefaultCellStyle.WrapMode = DataGridViewTriState.True
                DU.Columns(2).Width = 200
                ReDim SSS(NCOL - 1)
                DU.RowHeadersWidth = 130
                If UpdateMyUnitsB Then
                    DU.Columns(5).HeaderText = DU.Columns(5).HeaderText & " (" & P3.GeneralInfo.UnitS & ")"
                    DU.Columns(6).HeaderText = DU.Columns(6).HeaderText & " (" & P3.GeneralInfo.UnitS & ")"
                End If
                For iRow = 0 To NROW
                    For iCOL = 1 To NCOL
                        C = iCOL - 1
                        SSS(C) = SS(iCOL, iRow)
                        If SSS(C) = "" Then SSS(C) = "N/A"
                    Next
                    DU.Rows.Add(SSS)
                    DU.Rows(iRow).HeaderCell.Value = SS(0, iRow)
                Next
            Catch ex As Exception
            End Try
        End Sub
        '****************************************************************************
        '****************************************************************************
        Public Sub PassResultsToGridOneWallShearReinforcement(ByRef DD As DataGridView, ByRef W As Wall, ByRef MyI As ProjectInformation, ByRef OptionIncludeWallElementsB As Boolean, ByVal Windex As Integer, ByRef WEL As List(Of WallElement), ByRef Wres As WallResults, ByRef Winst As WallInstance, ByRef P3 As Project3D_Deep)
            ' Builds the reinforcement summary for wall W and, when requested, its wall elements.
            ' Columns are cleared and rebuilt from the table on each call: the first column for
            ' the wall, each later one for the element whose index the builder returns in
            ' WallElementsIndex.
            Dim S As String(,)
            Dim WallElementsIndex() As Integer
            Dim NWEL As Integer = -1
            Try
                MOD_DesignSections.GenerateWallReinforcementSummaryTable(W, S, MyI, OptionIncludeWallElementsB, Windex, WEL, WallElementsIndex, Wres, Winst, P3)
            Catch ex As Exception
            End Try
            Try
                If WEL.Count = 0 Then GoTo NOWELEM
                NWEL = WEL.Count - 1
                NWEL = WallElementsIndex.GetUpperBound(0)
            Catch ex As Exception
                NWEL = -1
            End Try
NOWELEM:
            Try
                ' Rows and columns are both cleared, each in its own Try, because the columns are
                ' re-created from the table below.
                DD.Rows.Clear()
            Catch ex As Exception
            End Try
            Try
                DD.Columns.Clear()
            Catch ex As Exception
            End Try

            Dim NCOL As Integer
            Dim NROW As Integer
            Dim C As Integer
            Dim iCOL As Integer
            Dim iRow As Integer
            Dim SSS() As String
            Try
                NROW = S.GetUpperBound(1)
                NCOL = S.GetUpperBound(0)
                DD.RowHeadersWidth = 300
                ReDim SSS(NCOL - 1)
                For iRow = 0 To NROW
                    For iCOL = 1 To NCOL
                        If iRow = 0 Then
                            If iCOL = 1 Then
                                ' Columns are created only while row 0 is being filled, so each
                                ' exists before the first Rows.Add.
                                DD.Columns.Add("COL" & iCOL, "Wall " & W.Name)
                                DD.Columns(iCOL - 1).SortMode = DataGridViewColumnSortMode.NotSortable
                                DD.Columns(0).DefaultCellStyle.WrapMode = DataGridViewTriState.True
                                DD.Columns(0).Width = 150
                            End If
                            If iCOL > 1 Then
                                ' Table column iCOL maps to element WallElementsIndex(iCOL - 2),
                                ' so table column 2 is the first listed element.
                                DD.Columns.Add("COL" & iCOL, "Wall elem. " & WEL(WallElementsIndex(iCOL - 2)).Name)
                                DD.Columns(iCOL - 1).SortMode = DataGridViewColumnSortMode.NotSortable
                                DD.Columns(iCOL - 1).Width = 150
                            End If
                        End If
                        C = iCOL - 1
                        SSS(C) = S(iCOL, iRow)
                        If SSS(C) = "" Then SSS(C) = "N/A"
                    Next
                    DD.Rows.Add(SSS)
                    DD.Rows(iRow).HeaderCell.Value = S(0, iRow)
                Next
            Catch ex As Exception
            End Try

        End Sub
        '****************************************************************************
        '****************************************************************************
        Public Sub PassResultsToGridOneWallLagging(ByRef DD As DataGridView, ByRef W As WallResults, ByRef MyI As ProjectInformation, ByRef UpdateUnitsB As Boolean, ByRef OptionIncludeWallElementsB As Boolean, ByRef DS As DesignSection, ByRef Windex As Integer, ByRef TXT_MinMaxR As TextBox, ByRef Wsec As Wall, ByRef ST As List(Of Stage), ByRef P3 As Project3D_Deep)
            ' Uses the whole-wall lagging table, or the per-element table when elements are
            ' requested and the section has some. It then fills DD and writes the reinforcement
            ' limits of concrete lagging to TXT_MinMaxR.
            Dim S As String(,)
            If OptionIncludeWallElementsB = False Or DS.WallElements.Count = 0 Then
                Try
                    MOD_Lagging.Lagging_GenerateSummaryTable(W, S, Wsec, ST, P3)
                Catch ex As Exception
                End Try
            Else
                Try
                    MOD_Lagging.Lagging_GenerateSummaryTable(Wsec, S, DS.WallElements, Windex, True, P3.WallSections, W, ST, P3)
                Catch ex As Exception
                End Try
            End If

            Try
                DD.Rows.Clear()
            Catch ex As Exception
            End Try
            Dim NCOL As Integer
            Dim NROW As Integer
            Dim C As Integer
            Dim iCOL As Integer
            Dim iRow As Integer
            Dim SSS() As String
            Try
                NROW = S.GetUpperBound(1)
                NCOL = S.GetUpperBound(0)
                DD.RowHeadersWidth = 150
                ReDim SSS(NCOL - 1)
                ' Column 0 wraps and is 100 wide. A grid with too few columns throws here or in
                ' the unit headers, and the Try skips the whole fill.
                DD.Columns(0).DefaultCellStyle.WrapMode = DataGridViewTriState.True
                DD.Columns(0).Width = 100
                If UpdateUnitsB Then
                    ' Units are added to the headers only when UpdateUnitsB is set; repeated calls
                    ' with it set add them again.
                    DD.Columns(1).HeaderText = DD.Columns(1).HeaderText & " (" & MyI.UnitD & ")"
                    DD.Columns(2).HeaderText = DD.Columns(2).HeaderText & " (" & MyI.UnitSxx & "/" & MyI.UnitL & ")"
                    DD.Columns(5).HeaderText = DD.Columns(5).HeaderText & " (" & MyI.UnitL & ")"
                    DD.Columns(6).HeaderText = DD.Columns(6).HeaderText & " (" & MyI.UnitS & ")"
                    DD.Columns(7).HeaderText = DD.Columns(7).HeaderText & " (" & MyI.UnitF & ")"
                    DD.Columns(8).HeaderText = DD.Columns(8).HeaderText & " (" & MyI.UnitM & ")"
                    DD.Columns(9).HeaderText = DD.Columns(9).HeaderText & " (" & MyI.UnitF & ")"
                    DD.Columns(10).HeaderText = DD.Columns(10).HeaderText & " (" & MyI.UnitM & ")"
                    DD.Columns(11).HeaderText = DD.Columns(11).HeaderText & " (" & MyI.UnitF & ")"
                    DD.Columns(14).HeaderText = DD.Columns(14).HeaderText & " (" & MyI.UnitFy & ")"
                    DD.Columns(15).HeaderText = DD.Columns(15).HeaderText & " (" & MyI.UnitFy & ")"
                End If
                For iRow = 0 To NROW
                    For iCOL = 1 To NCOL
                        C = iCOL - 1
                        SSS(C) = S(iCOL, iRow)
                        If SSS(C) = "" Then SSS(C) = "N/A"
                    Next
                    DD.Rows.Add(SSS)
                    DD.Rows(iRow).HeaderCell.Value = S(0, iRow)
                Next
            Catch ex As Exception
            End Try
            ' The text box reports the minimum, maximum and current steel areas rounded to 4
            ' decimals, and whether each limit is met; otherwise it reads Not applicable.
            If W.ConcreteLaggingMinMaxR.IsApplicable Then
                Dim ST1 As String = "As.min = " & Math.Round(W.ConcreteLaggingMinMaxR.AsMin, 4) & P3.GeneralInfo.UnitA
                ST1 = ST1 & ", As.max= " & Math.Round(W.ConcreteLaggingMinMaxR.AsMax, 4) & P3.GeneralInfo.UnitA & vbCrLf
                ST1 = ST1 & "Asteel= " & Math.Round(W.ConcreteLaggingMinMaxR.AsCurrent, 4) & P3.GeneralInfo.UnitA
                If W.ConcreteLaggingMinMaxR.MeetsMaxReinf Then
                    ST1 = ST1 & ", Meets max. reinforcement criteria"
                Else
                    ST1 = ST1 & ", Does not meet max. reinforcement criteria"
                End If
                If W.ConcreteLaggingMinMaxR.MeetsMinReinf Then
                    ST1 = ST1 & ", Meets min. reinforcement criteria"
                Else
                    ST1 = ST1 & ", Does not meet min reinforcement criteria"
                End If
                TXT_MinMaxR.Text = ST1
            Else
                TXT_MinMaxR.Text = "Not applicable"
            End If
        End Sub
        '****************************************************************************
        '****************************************************************************

        Public Sub PassResultsToGridOneWallCracking(ByRef DD As DataGridView, ByRef W As WallResults, ByRef DS As DesignSection, ByRef UpdateUnitsB As Boolean, ByRef Windex As Integer, ByRef OptionIncludeWallElementsB As Boolean)
            ' Copies the crack width table of one wall into DD, showing empty cells as N/A.
            Dim S As String(,)
            Try
                ConcreteCalcsDeepEX.GenerateSummaryTable_CrackWidths(W, DS, S, False, Windex, OptionIncludeWallElementsB)
            Catch ex As Exception
            End Try

            Try
                DD.Rows.Clear()
            Catch ex As Exception
            End Try
            Dim NCOL As Integer
            Dim NROW As Integer
            Dim C As Integer
            Dim iCOL As Integer
            Dim iRow As Integer
            Dim SSS() As String
            Try
                NROW = S.GetUpperBound(1)
                NCOL = S.GetUpperBound(0)
                DD.RowHeadersWidth = 150
                ReDim SSS(NCOL - 1)
                For iRow = 0 To NROW
                    For iCOL = 1 To NCOL
                        C = iCOL - 1
                        SSS(C) = S(iCOL, iRow)
                        If SSS(C) = "" Then SSS(C) = "N/A"
                    Next
                    DD.Rows.Add(SSS)
                    DD.Rows(iRow).HeaderCell.Value = S(0, iRow)
                Next
            Catch ex As Exception
            End Try
        End Sub
        '****************************************************************************
        '****************************************************************************
        Public Sub PassResultsToGridSettlementBasal(ByRef DD As DataGridView, ByRef ST As List(Of Stage), ByRef MyI As ProjectInformation)
            ' Copies the settlement-versus-stage table of the given stages into DD, showing empty
            ' cells as N/A.
            Dim S As String(,)
            Try
                MOD_BasalFS.GenerateTableForSettlementsVsStages(ST, S, False)
            Catch ex As Exception
            End Try

            Try
                DD.Rows.Clear()
            Catch ex As Exception
            End Try
            Dim NCOL As Integer
            Dim NROW As Integer
            Dim C As Integer
            Dim iCOL As Integer
            Dim iRow As Integer
            Dim SSS() As String
            Try
                NROW = S.GetUpperBound(1)
                NCOL = S.GetUpperBound(0)
                DD.RowHeadersWidth = 300
                ReDim SSS(NCOL - 1)
                ' Column 0 wraps and is 100 wide. A grid without columns throws here, and the Try
                ' skips the fill.
                DD.Columns(0).DefaultCellStyle.WrapMode = DataGridViewTriState.True
                DD.Columns(0).Width = 100
                For iRow = 0 To NROW
                    For iCOL = 1 To NCOL
                        C = iCOL - 1
                        SSS(C) = S(iCOL, iRow)
                        If SSS(C) = "" Then SSS(C) = "N/A"
                    Next
                    DD.Rows.Add(SSS)
                    DD.Rows(iRow).HeaderCell.Value = S(0, iRow)
                Next
            Catch ex As Exception
            End Try
        End Sub

        Public Sub PassResultsToGridRetainingWall(ByRef D As DataGridView, ByRef R As RT_Wall, ByRef ST As List(Of Stage), ByRef MyI As ProjectInformation)
            ' Copies the retaining wall summary for the given stages into D, with narrower row
            ' headers than the other summaries.
            D.RowHeadersWidth = 140
            Dim S As String(,)
            Try
                MOD_RT_WALL.GenerateSummaryTable_RT_Wall(R, S, ST, MyI)
            Catch ex As Exception
            End Try
            Dim C As Integer
            Dim NRow As Integer
            Dim NCOL As Integer
            Dim i As Integer
            Dim j As Integer
            Dim SSS() As String
            Try
                NRow = S.GetUpperBound(1)
                NCOL = S.GetUpperBound(0)

                ReDim SSS(NCOL - 1)
                For i = 0 To NRow
                    For j = 1 To NCOL
                        C = j - 1
                        SSS(C) = S(j, i)
                    Next
                    D.Rows.Add(SSS)
                    D.Rows(i).HeaderCell.Value = S(0, i)
                Next
            Catch ex As Exception
            End Try

        End Sub

        Public Sub PassResultsToGridSlopeVsStageDS(ByRef D As DataGridView, ByRef DS As DesignSection, ByRef InitializeNow As Boolean)
            ' Slope summary table in which row 0 holds the column titles. Columns, each 50 wide,
            ' are created only when InitializeNow is set, so later calls reuse the existing
            ' columns.
            D.RowHeadersWidth = 220
            Dim S As String(,)
            Dim SName As String
            Dim NS As Integer = -1
            Try
                MOD_SlopeStabl.GenerateSlopeSummaryTable(DS, S)
            Catch ex As Exception
            End Try
            ' Outside any Try, so a grid that cannot be cleared stops the method with an
            ' exception.
            D.Rows.Clear()
            Dim C As Integer
            Dim NRow As Integer
            Dim NCOL As Integer
            Dim i_S As Integer
            Dim iR As Integer
            Dim SSS() As String
            Try
                NRow = S.GetUpperBound(1)
                NCOL = S.GetUpperBound(0)
                If InitializeNow Then
                    For i_S = 1 To NCOL
                        C = i_S - 1
                        ' Column titles come from row 0 of the table.
                        SName = S(i_S, 0)
                        D.Columns.Add("COL" & C, SName)
                        D.Columns(C).SortMode = DataGridViewColumnSortMode.NotSortable
                        D.Columns(C).Width = 50
                    Next
                End If
                ReDim SSS(NCOL - 1)
                ' Data starts at table row 1 and goes to grid row iR - 1, because row 0 is used
                ' for titles.
                For iR = 1 To NRow
                    For i_S = 1 To NCOL
                        C = i_S - 1
                        SSS(C) = S(i_S, iR)
                    Next
                    D.Rows.Add(SSS)
                    D.Rows(iR - 1).HeaderCell.Value = S(0, iR)
                Next
            Catch ex As Exception
            End Try
        End Sub
        Public Sub PassWaleBeamResultsOneDS(ByRef DS As DesignSection, ByRef D As DataGridView, ByRef UpdateHeaders As Boolean, ByRef P3 As Project3D_Deep)
            ' Builds the results of all wale beams in the section through a new WaleBeam instance,
            ' using P3.WaleSections. Columns 10 to 12 are painted red at 1.0 or more. Column 0 is
            ' not examined, so the stage state plays no part.
            Dim WBeam As WaleBeam = New WaleBeam
            Dim S As String(,)
            WBeam.CreateResultsTableAllWalesCurrentDS(DS.WaleBeams, S, P3.WaleSections, DS)
            D.Rows.Clear()
            MOD_DesignSections.GenerateGridFromString(D, S, UpdateHeaders, False)
            Dim C As Integer
            C = D.Columns.Count - 1
            Dim ExamineColB(C) As Boolean
            Dim ColLimit(C) As Double
            Dim RedIfSmallerB(C) As Boolean

            C = 10
            ExamineColB(C) = True
            ColLimit(C) = 1.0#
            RedIfSmallerB(C) = False
            C = 11
            ExamineColB(C) = True
            ColLimit(C) = 1.0#
            RedIfSmallerB(C) = False
            C = 12
            ExamineColB(C) = True
            ColLimit(C) = 1.0#
            RedIfSmallerB(C) = False

            ColorDatagridViewCellsAllCellsALlStages(D, ExamineColB, DS.Staging(0).S, ColLimit, RedIfSmallerB, True, DS)


        End Sub
        Public Sub PassSoilNailresultsOneDScriticalStage(ByRef DS As DesignSection, ByRef D As DataGridView, ByRef UpdateHeaders As Boolean)
            Dim SOIL As SoilNail
            Dim S As String(,)
            Dim SpaceHor As Integer = 0
            Dim SpaceVer As Integer = 0
            Dim BoreDimension As Double = 0.0#
            Dim GroutSezStreng As Double = 0.0#
            Dim SoilBond As Double = 1.0#
            Dim RockBond As Double = 1.0#
            Dim typenail As Integer = 1
            ' A SoilNail is created with fixed constructor values and used to build the all-stage
            ' result table for DS.
            SOIL = New SoilNail(SpaceHor, SpaceVer, BoreDimension, GroutSezStreng, SoilBond, RockBond, typenail, DS.ProjectInfo.UnitSystem)
            SOIL.GenerateResultTableAllStages(S, DS.ProjectInfo, DS)
            D.RowHeadersWidth = 100
            D.Rows.Clear()
            MOD_DesignSections.GenerateGridFromString(D, S, UpdateHeaders, False)
        End Sub


        ''' <summary>
        ''' Fills the six cost grids for one section. Each call clears and rebuilds only its own
        ''' grid.
        ''' </summary>
        Public Sub Pass_AllCostTables(ByRef DS As DesignSection, ByRef Dsum As DataGridView, ByRef Dwall As DataGridView, ByRef Dsup As DataGridView, ByRef Dwales As DataGridView, ByRef Dwater As DataGridView, ByRef Dexc As DataGridView, ByRef P3 As Project3D_Deep)
            Pass_Cost_SummaryToGrid(Dsum, DS, False, P3)
            Pass_Cost_WallSummaryToGrid(Dwall, DS, False, P3)
            Pass_Cost_SupportsToGrid(Dsup, DS, P3)
            Pass_Cost_DewateringSummaryToGrid(Dwater, DS, P3)
            Pass_Cost_ExcavationToGrid(Dexc, DS, False, P3)
            Pass_Cost_WalerBeamsGrid(Dwales, DS, False, P3)
        End Sub

        Public Sub Pass_Cost_SummaryToGrid(ByRef D As DataGridView, ByRef DS As DesignSection, ByRef UseShortDES As Boolean, ByRef P3 As Project3D_Deep)
            ' On Error Resume Next skips any failing statement and continues with the next one, so
            ' the grid is cleared and building the table is still attempted even if an earlier
            ' step fails.
            On Error Resume Next
            D.Rows.Clear()
            D.Columns.Clear()
            Dim S As String(,)
            ' Costs are read from the first cost set, P3.DEEP_COST(0), and from wall 0's stages.
            MOD_COST.Cost_PrepareSummaryTable(S, DS.Staging(0).S, P3.DEEP_COST(0), UseShortDES, P3.GeneralInfo)
            MOD_DesignSections.GenerateGridFromString(D, S, True, False)
        End Sub
        Public Sub Pass_Cost_WallSummaryToGrid(ByRef D As DataGridView, ByRef DS As DesignSection, ByRef UseShortDES As Boolean, ByRef P3 As Project3D_Deep)
            On Error Resume Next
            D.Rows.Clear()
            D.Columns.Clear()
            Dim S As String(,)
            Dim Nst As Integer
            Nst = DS.GetNumberOfStages
            ' The detailed wall cost table covers all of wall 0's stages.
            MOD_COST.Cost_PrepareWallCostTableDetailed(S, DS.Staging(0).S, P3.DEEP_COST(0), P3.GeneralInfo, UseShortDES)
            MOD_DesignSections.GenerateGridFromString(D, S, True, False)
            D.RowHeadersWidth = 200
        End Sub
        Public Sub Pass_Cost_SupportsToGrid(ByRef D As DataGridView, ByRef DS As DesignSection, ByRef P3 As Project3D_Deep)
            On Error Resume Next
            D.Rows.Clear()
            D.Columns.Clear()
            Dim S As String(,)
            Dim Nst As Integer
            Nst = DS.GetNumberOfStages
            ' Support costs come from the last stage's Cost_S, with Nst being the last stage
            ' index.
            MOD_COST.Cost_PrepareSupportCostTable(S, Nst, DS.Staging(0).S(Nst).Cost_S, P3.DEEP_COST(0), P3.GeneralInfo)
            MOD_DesignSections.GenerateGridFromString(D, S, True, False)
            D.RowHeadersWidth = 200
        End Sub
        Public Sub Pass_Cost_ExcavationToGrid(ByRef D As DataGridView, ByRef DS As DesignSection, ByVal OptShortDes As Boolean, ByRef P3 As Project3D_Deep)
            On Error Resume Next
            D.Rows.Clear()
            D.Columns.Clear()
            Dim S As String(,)
            Dim Nst As Integer
            Nst = DS.GetNumberOfStages
            ' Excavation costs for all stages, with OptShortDes choosing short descriptions.
            MOD_COST.Cost_PrepareExcavationCostTableAllStages(S, DS.Staging(0).S, P3.DEEP_COST(0), P3.GeneralInfo, OptShortDes)
            MOD_DesignSections.GenerateGridFromString(D, S, True, False)
        End Sub
        Public Sub Pass_Cost_DewateringSummaryToGrid(ByRef D As DataGridView, ByRef DS As DesignSection, ByRef P3 As Project3D_Deep)
            On Error Resume Next
            D.Rows.Clear()
            D.Columns.Clear()
            Dim S As String(,)
            Dim Nst As Integer
            Nst = DS.GetNumberOfStages
            ' Dewatering costs also come from the last stage's Cost_S.
            MOD_COST.Cost_PrepareDewaterCostTable(S, Nst, DS.Staging(0).S(Nst).Cost_S, P3.DEEP_COST(0), P3.GeneralInfo)
            MOD_DesignSections.GenerateGridFromString(D, S, True, False)
            D.RowHeadersWidth = 200
        End Sub
        Public Sub Pass_Cost_WalerBeamsGrid(ByRef D As DataGridView, ByRef DS As DesignSection, ByVal OptShortDes As Boolean, ByRef P3 As Project3D_Deep)
            On Error Resume Next
            D.Rows.Clear()
            D.Columns.Clear()
            Dim S As String(,)
            ' Waler beam costs for all of wall 0's stages.
            MOD_COST.Cost_PrepareWalerCostTableAllStages(S, DS.Staging(0).S, P3.DEEP_COST(0), P3.GeneralInfo, OptShortDes)
            MOD_DesignSections.GenerateGridFromString(D, S, True, False)
        End Sub
        Public Sub Pass_HeelBlockReport(ByRef D As DataGridView, ByRef DS As DesignSection)
            ' Heel block summary for the section. Column 1 is painted red at 1.0 or more, and rows
            ' are matched to wall 0's stages by position.
            On Error Resume Next
            D.Rows.Clear()
            D.Columns.Clear()
            Dim H As HeelBlock = New HeelBlock
            Dim S As String(,)
            H.GenerateSummaryTableAllBlocks(S, DS, DS.ProjectInfo, DS.HeelBlocks)
            MOD_DesignSections.GenerateGridFromString(D, S, True, False)
            Dim NC As Integer = D.Columns.Count - 1
            Dim ExamineColB(NC) As Boolean
            Dim ColLimit(NC) As Double
            Dim RedIfSmallerB(NC) As Boolean
            Dim I As Integer
            I = 1
            ExamineColB(I) = True
            ColLimit(I) = 1.0#
            RedIfSmallerB(I) = False
            ColorDatagridViewCellsAllCellsALlStages(D, ExamineColB, DS.Staging(0).S, ColLimit, RedIfSmallerB, True, DS)
        End Sub
        ''' <summary>
        ''' Paints examined cells red. Column 0 is judged by the design section's calculation state
        ''' when ColZeroIsStateB is set; other columns compare the numeric cell value with ColLimit.
        ''' Only red is ever applied, so cells that do not cross a limit keep whatever colour they
        ''' had.
        ''' </summary>
        Public Sub ColorDatagridViewCellsAllCellsALlDS(ByRef D As DataGridView, ByRef ExamineCol() As Boolean, ByRef DS() As DesignSection, ByRef ColLimit() As Double, ByRef RedIfSmallerB() As Boolean, ByRef ColZeroIsStateB As Boolean)
            Dim iC As Integer
            Dim iR As Integer
            Dim NC As Integer
            Dim NR As Integer
            Dim ValD As Double
            Dim ValS As String
            Dim MyColor As Color = Color.Red
            Dim RedB As Boolean = False
            Try
                NC = D.Columns.Count - 1
                NR = D.Rows.Count - 1
                For iR = 0 To NR
                    For iC = 0 To NC
                        RedB = False
                        If ExamineCol(iC) Then
                            If iC = 0 Then
                                If ColZeroIsStateB Then
                                    ' Row iR is matched with DS(iR), so the grid rows must follow
                                    ' the design section order. A state above 1 marks the row.
                                    If DS(iR).CalculationState > 1 Then RedB = True
                                    GoTo PaintIT
                                End If
                            End If
                            Try
                                ValS = D(iC, iR).Value.ToString
                                ' Text such as N/A is skipped before conversion.
                                If IsNumeric(ValS) = False Then GoTo PaintIT
                                ' Implicit conversion from text to Double. A null cell value
                                ' throws in ToString, and the inner Catch leaves that cell
                                ' unpainted.
                                ValD = ValS
                                ' Example: with a limit of 1.0, RedIfSmallerB False paints 1.25
                                ' and True paints 0.9. A value exactly at the limit is painted in
                                ' either mode.
                                If RedIfSmallerB(iC) Then
                                    If ValD <= ColLimit(iC) Then
                                        RedB = True
                                        GoTo PaintIT
                                    End If
                                Else
                                    If ValD >= ColLimit(iC) Then
                                        RedB = True
                                        GoTo PaintIT
                                    End If
                                End If
                            Catch ex As Exception
                            End Try
                        End If
PaintIT:
                        If RedB Then
                            D.Rows(iR).Cells(iC).Style.BackColor = MyColor
                        End If
                    Next
                Next
            Catch ex As Exception
            End Try

        End Sub
        ''' <summary>
        ''' Same painting as the design-section version, but column 0 is judged by the stage in row
        ''' iR. It is red when the stage was not calculated, or when springs are used and the spring
        ''' solution was not calculated.
        ''' </summary>
        Public Sub ColorDatagridViewCellsAllCellsALlStages(ByRef D As DataGridView, ByRef ExamineCol() As Boolean, ByRef ST As List(Of Stage), ByRef ColLimit() As Double, ByRef RedIfSmallerB() As Boolean, ByRef ColZeroIsStateB As Boolean, ByRef DS As DesignSection)
            Dim iC As Integer
            Dim iR As Integer
            Dim NC As Integer
            Dim Nr As Integer
            Dim ValD As Double
            Dim ValS As String
            Dim MyColor As Color = Color.Red
            Dim RedB As Boolean = False
            Try
                NC = D.Columns.Count - 1
                Nr = D.Rows.Count - 1
                For iR = 0 To Nr
                    For iC = 0 To NC
                        RedB = False
                        If ExamineCol(iC) Then
                            If iC = 0 Then
                                If ColZeroIsStateB Then
                                    If ST(iR).IsCalculated = False Then RedB = True
                                    ' The spring test applies only when the section uses springs,
                                    ' so conventional-only sections are judged by IsCalculated
                                    ' alone.
                                    If DS.UseSprings And ST(iR).SpringIsCalculated = False Then RedB = True
                                    GoTo PaintIT
                                End If
                            End If
                            Try
                                ' Same numeric test as in ColorDatagridViewCellsAllCellsALlDS:
                                ' non-numeric and null cells are left unpainted.
                                ValS = D(iC, iR).Value.ToString
                                If IsNumeric(ValS) = False Then GoTo PaintIT
                                ValD = ValS
                                If RedIfSmallerB(iC) Then
                                    If ValD <= ColLimit(iC) Then
                                        RedB = True
                                        GoTo PaintIT
                                    End If
                                Else
                                    If ValD >= ColLimit(iC) Then
                                        RedB = True
                                        GoTo PaintIT
                                    End If
                                End If
                            Catch ex As Exception
                            End Try
                        End If
PaintIT:
                        If RedB Then
                            D.Rows(iR).Cells(iC).Style.BackColor = MyColor
                        End If
                    Next
                Next
            Catch ex As Exception
            End Try

        End Sub

        ''' <summary>
        ''' Sets the displayed name of each accumulator from LangNumber: 1 gives the Italian texts
        ''' and any other value the English ones. ExamineDesignSections calls it after rebuilding
        ''' the per-support arrays so that they are named as well.
        ''' </summary>
        Public Sub Reset_Result_language(ByRef R As GlobalResults)
            If LangNumber = 1 Then
                R.Mresults.Name = "Momento"
            Else
                R.Mresults.Name = "Wall Moment"
            End If
            If LangNumber = 1 Then
                R.McheckResults.Name = "TSF Momento"
            Else
                R.McheckResults.Name = "Wall Moment Check"
            End If
            If LangNumber = 1 Then
                R.Mcap.Name = "Momento resistente"
            Else
                R.Mcap.Name = "Wall Moment Capacity"
            End If
            If LangNumber = 1 Then
                R.Vresults.Name = "Taglio"
            Else
                R.Vresults.Name = "Wall Shear"
            End If
            If LangNumber = 1 Then
                R.VresultsLine.Name = "Taglio"
            Else
                R.VresultsLine.Name = "Wall Shear"
            End If
            If LangNumber = 1 Then
                R.VcheckResults.Name = "TSF taglio"
            Else
                R.VcheckResults.Name = "Wall Shear Check"
            End If
            If LangNumber = 1 Then
                R.Vcap.Name = "Taglio resistente"
            Else
                R.Vcap.Name = "Wall Shear Capacity"
            End If
            If LangNumber = 1 Then
                R.Paxial.Name = "Carico assiale"
            Else
                R.Paxial.Name = "Wall Axial Load"
            End If
            If LangNumber = 1 Then
                R.DX.Name = "Spostamenti"
            Else
                R.DX.Name = "Wall Displacements"
            End If
            If LangNumber = 1 Then
                R.DZ.Name = "Cedimenti superficiali"
            Else
                R.DZ.Name = "Surface Settlements"
            End If
            If LangNumber = 1 Then
                R.SupportR.Name = "Reazione supporto"
            Else
                R.SupportR.Name = "Support Reaction"
            End If
            If LangNumber = 1 Then
                R.SupportRL.Name = "Reazione supporto"
            Else
                R.SupportRL.Name = "Support Reaction"
            End If
            If LangNumber = 1 Then
                R.SupportCHK.Name = "Verifica supporto"
            Else
                R.SupportCHK.Name = "Support Check"
            End If
            If LangNumber = 1 Then
                R.SupportCAPgeoSTR.Name = "Verifica GEO supporto"
            Else
                R.SupportCAPgeoSTR.Name = "Support Check GEO"
            End If
            If LangNumber = 1 Then
                R.SupportCAPstrSTR.Name = "Verifica STR supporto"
            Else
                R.SupportCAPstrSTR.Name = "Support Check STR"
            End If
            If LangNumber = 1 Then
                R.WaleCHK.Name = "Verifica trave di ripartizione"
            Else
                R.WaleCHK.Name = "Wale beam check"
            End If

            If LangNumber = 1 Then
                R.ToeFSpas.Name = "FS infissione (eq. limite)"
            Else
                R.ToeFSpas.Name = "Toe FS Passive (Classic)"
            End If
            If LangNumber = 1 Then
                R.ToeFSrot.Name = "FS rotazione (eq. limite)"
            Else
                R.ToeFSrot.Name = "Toe FS Rotation (Classic)"
            End If
            If LangNumber = 1 Then
                R.ToeFSLength.Name = "FS lunghezza di infissione (eq. limite)"
            Else
                R.ToeFSLength.Name = "Toe FS Length (Classic)"
            End If
            If LangNumber = 1 Then
                R.ToeFSpasMob.Name = "FS spinta passiva mob. (analisi NL)"
            Else
                R.ToeFSpasMob.Name = "Toe FS Passive Mob (Paratie)"
            End If
            If LangNumber = 1 Then
                R.ToeLreq.Name = "Infissione occorrente per FS=1 (eq. limite)"
            Else
                R.ToeLreq.Name = "FS 1.0 Req. Embed (Classic)"
            End If
            If LangNumber = 1 Then
                R.FSbasal.Name = "FS fondo scavo (eq. limite)"
            Else
                R.FSbasal.Name = "Basal FS (Classic)"
            End If

            If LangNumber = 1 Then
                R.SlopeFS.Name = "FS stabilità pendio"
            Else
                R.SlopeFS.Name = "Slope Stability FS"
            End If


            If LangNumber = 1 Then
                R.HYD_FS.Name = "FS sifonamento"
            Else
                R.HYD_FS.Name = "Hydraulic Heave FS"
            End If

            If LangNumber = 1 Then
                R.NailR.Name = "Reazione chiodi"
            Else
                R.NailR.Name = "Nail force"
            End If
            If LangNumber = 1 Then
                R.NailCHK.Name = "Verifica chiodi"
            Else
                R.NailCHK.Name = "Nail Check"
            End If
            If LangNumber = 1 Then
                R.NailCAPgeoSTR.Name = "Verifica GEO chiodi"
            Else
                R.NailCAPgeoSTR.Name = "Nail Check GEO"
            End If
            If LangNumber = 1 Then
                R.NailCAPstrSTR.Name = "Verifica STR chiodi"
            Else
                R.NailCAPstrSTR.Name = "Nail Check STR"
            End If
            Try
                ' Without per-support arrays there is nothing more to name. The other four arrays
                ' are indexed with ISupportR's bounds, since ResetIndividualSupportResults builds
                ' all five together.
                If R.ISupportR Is Nothing Then Exit Sub
                For iSP = 0 To R.ISupportR.GetUpperBound(0)
                    If LangNumber = 1 Then
                        R.ISupportR(iSP).Name = " Reazione vincoli"
                        R.ISupportRL(iSP).Name = " Reazione vincoli"
                        R.ISupportCHK(iSP).Name = " Verifica vincoli"
                        R.ISupportCAPgeoSTR(iSP).Name = " TSF GEO"
                        R.ISupportCAPstrSTR(iSP).Name = " TSF STR"
                    Else
                        R.ISupportR(iSP).Name = " Support Reaction "
                        R.ISupportRL(iSP).Name = " Support Reaction"
                        R.ISupportCHK(iSP).Name = " Support Check"
                        R.ISupportCAPgeoSTR(iSP).Name = " Support Check GEO"
                        R.ISupportCAPstrSTR(iSP).Name = " Support Check STR"
                    End If
                Next
            Catch ex As Exception
            End Try

        End Sub
    End Class

    '*********************************************************************************************************
    Public Class LocalResult
        ''' <summary>
        ''' Running extremes of one quantity and where each occurred. Name and MyUnit form the row
        ''' label, and Type decides which extremes CheckResult updates.
        ''' </summary>
        Public Name As String
        Public MyUnit As String
        ''' <summary>
        ''' While False, CheckResult ignores values and the summary builders skip the row.
        ''' </summary>
        Public IsActive As Boolean
        ''' <summary>
        ''' With 0, CheckResult updates the minimum and maximum as well as the magnitude.
        ''' </summary>
        Public Type As Integer '-1=min; 0=absMax; 1=max
        Public MaxVal As Double
        Public MinVal As Double
        Public MaxABS As Double
        ''' <summary>
        ''' One set of indices per extreme: design section, stage, wall and item index of the value
        ''' that set it, all -1 until recorded.
        ''' </summary>
        Public DSindexABS As Integer
        Public STindexABS As Integer
        Public WindexABS As Integer
        Public IndexABS As Integer
        Public DSindexMIN As Integer
        Public STindexMIN As Integer
        Public WindexMIN As Integer
        Public IndexMIN As Integer
        Public DSindexMAX As Integer
        Public STindexMAX As Integer
        Public WindexMAX As Integer
        Public IndexMAX As Integer
        ''' <summary>
        ''' Starts inactive, with zero extremes and all indices -1. MyType becomes the initial Type.
        ''' </summary>
        Public Sub New(MyType As Integer, MyName As String)
            Name = MyName
            IsActive = False
            Type = MyType
            MaxABS = 0
            MaxVal = 0
            MinVal = 0
            DSindexABS = -1
            STindexABS = -1
            WindexABS = -1
            IndexABS = -1
            DSindexMAX = -1
            STindexMAX = -1
            WindexMAX = -1
            IndexMAX = -1
            DSindexMIN = -1
            STindexMIN = -1
            WindexMIN = -1
            IndexMIN = -1
        End Sub
        ''' <summary>
        ''' Clears LR's values and indices but, unlike the one-argument overload, leaves IsActive
        ''' and Type unchanged.
        ''' </summary>
        Public Sub ResetResults(ByRef LR As LocalResult, ByRef MyUS As String)
            If MyUS <> "" Then LR.MyUnit = MyUS Else LR.MyUnit = ""
            LR.MaxABS = 0
            LR.MaxVal = 0
            LR.MinVal = 0
            LR.DSindexABS = -1
            LR.STindexABS = -1
            LR.WindexABS = -1
            LR.IndexABS = -1
            LR.DSindexMIN = -1
            LR.STindexMIN = -1
            LR.WindexMIN = -1
            LR.IndexMIN = -1
            LR.DSindexMAX = -1
            LR.STindexMAX = -1
            LR.WindexMAX = -1
            LR.IndexMAX = -1
        End Sub
        ''' <summary>
        ''' Clears this instance, including IsActive, and keeps Name and Type. MinVal returns to 0,
        ''' so callers that track a minimum of positive values set a larger MinVal afterwards, as
        ''' Reset does.
        ''' </summary>
        Public Sub ResetResults(ByRef MyUS As String)
            If MyUS <> "" Then MyUnit = MyUS Else MyUnit = ""
            IsActive = False
            MaxABS = 0
            MaxVal = 0
            MinVal = 0
            DSindexABS = -1
            STindexABS = -1
            WindexABS = -1
            IndexABS = -1
            DSindexMAX = -1
            STindexMAX = -1
            WindexMAX = -1
            IndexMAX = -1
            DSindexMIN = -1
            STindexMIN = -1
            WindexMIN = -1
            IndexMIN = -1
        End Sub

        ''' <summary>
        ''' Takes one candidate pair into LR, but only while it is active. ValMin competes for the
        ''' minimum unless Type is 1, and ValMax for the maximum unless Type is -1. The magnitude is
        ''' tracked when Type is 0 or CheckABS is set. Comparisons use &lt;= and &gt;=, so an equal
        ''' value arriving later replaces the stored indices.
        ''' </summary>
        Public Sub CheckResult(ByRef LR As LocalResult, ValMax As Double, ValMin As Double, DSIndex1 As Integer, Windex1 As Integer, Index1 As Integer, CheckABS As Boolean, STindex As Integer, STindexMIN As Integer, IncludeMinInABS As Boolean)
            If LR.IsActive Then


                If LR.Type <> 1 Then
                    ' Example: with MinVal 0, a ValMin of -120 sets MinVal to -120. A later -120
                    ' from another section only moves the indices to that section.
                    If ValMin <= LR.MinVal Then
                        LR.MinVal = ValMin
                        ' Each index is stored only when the incoming one is not negative, so
                        ' passing -1 keeps the index recorded by an earlier call.
                        If DSIndex1 >= 0 Then LR.DSindexMIN = DSIndex1
                        If Windex1 >= 0 Then LR.WindexMIN = Windex1
                        If Index1 >= 0 Then LR.WindexMIN = Windex1
                        ' The minimum's stage is taken from the STindexMIN argument, but only when
                        ' STindex is not negative.
                        If STindex >= 0 Then LR.STindexMIN = STindexMIN
                        If Index1 >= 0 Then LR.IndexMIN = Index1
                    End If
                End If

                If LR.Type <> -1 Then
                    ' Example: Type 1 with MaxVal 0.8 and a later ValMax of 0.8 from another
                    ' support still replaces the indices with those of the later support.
                    If ValMax >= LR.MaxVal Then
                        LR.MaxVal = ValMax
                        If DSIndex1 >= 0 Then LR.DSindexMAX = DSIndex1
                        If Windex1 >= 0 Then LR.WindexMAX = Windex1
                        If Index1 >= 0 Then LR.WindexMAX = Windex1
                        If STindex >= 0 Then LR.STindexMAX = STindex
                        If Index1 >= 0 Then LR.IndexMAX = Index1
                    End If
                End If
                ' The magnitude starts at 0. ValMax competes first, then ValMin if IncludeMinInABS
                ' is set. The recorded stage follows the winner: STindex for ValMax, STindexMIN
                ' for ValMin.
                If LR.Type = 0 Or CheckABS Then
                    If Math.Abs(ValMax) >= LR.MaxABS Then
                        LR.MaxABS = Math.Abs(ValMax)
                        If DSIndex1 >= 0 Then LR.DSindexABS = DSIndex1
                        If Windex1 >= 0 Then LR.WindexABS = Windex1
                        If Index1 >= 0 Then LR.WindexABS = Windex1
                        If STindex >= 0 Then LR.STindexABS = STindex
                        If Index1 >= 0 Then LR.IndexABS = Index1
                    End If
                    If IncludeMinInABS Then
                        If Math.Abs(ValMin) >= LR.MaxABS Then
                            LR.MaxABS = Math.Abs(ValMin)
                            If DSIndex1 >= 0 Then LR.DSindexABS = DSIndex1
                            If Windex1 >= 0 Then LR.WindexABS = Windex1
                            If Index1 >= 0 Then LR.WindexABS = Windex1
                            If STindex >= 0 Then LR.STindexABS = STindexMIN
                            If Index1 >= 0 Then LR.IndexABS = Index1
                        End If
                    End If
                End If
            End If
        End Sub

        ''' <summary>
        ''' Writes one summary row into S1: entry 0 the name with its unit, 1 the chosen value
        ''' rounded to 3 decimals, 2 the section, 3 the stage, 4 the wall number counted from 1, and
        ''' 5 the item index. The Type argument, not LR.Type, chooses which extreme is shown.
        ''' </summary>
        Public Sub PassControlledToLineArray(ByRef LR As LocalResult, ByRef S1() As String, ByRef Type As Integer, ByRef P3 As Project3D_Deep)
            Dim DecN As Integer
            Dim N As Integer
            Dim i As Integer
            Dim Val As Double
            Dim IDS As Integer
            Dim IST As Integer
            Dim IW As Integer
            Dim II As Integer
            Try
                DecN = 3
                N = S1.GetUpperBound(0)
                ' Entries after the label default to N/A. An index left at -1, or an exception
                ' while looking up names, leaves N/A in the remaining entries.
                For i = 1 To N
                    S1(i) = "N/A"
                Next
                i = 0
                S1(i) = LR.Name
                If LR.MyUnit <> "" Then S1(i) = S1(i) & " (" & LR.MyUnit & ")"
                Val = 0.0#
                ' A Type argument outside -1 to 1 matches no case, leaving Val at 0 and the local
                ' indices at 0. The row then shows 0 with the names of section 0.
                Select Case Type
                    Case -1
                        Val = LR.MinVal
                        IDS = LR.DSindexMIN
                        IST = LR.STindexMIN
                        IW = LR.WindexMIN
                        II = LR.IndexMIN
                    Case 0
                        Val = LR.MaxABS
                        IDS = LR.DSindexABS
                        IST = LR.STindexABS
                        IW = LR.WindexABS
                        II = LR.IndexABS
                    Case 1
                        Val = LR.MaxVal
                        IDS = LR.DSindexMAX
                        IST = LR.STindexMAX
                        IW = LR.WindexMAX
                        II = LR.IndexMAX
                End Select
                i = 1
                ' Rounded to 3 decimals before conversion to text, so 12.34567 shows as 12.346.
                Val = Math.Round(Val, DecN)
                S1(i) = Val
                i = i + 1
                ' The stored section index is used to look up section, stage and wall names in
                ' P3.DesignSections. Stage names come from wall 0's staging of that section.
                If IDS >= 0 Then S1(i) = IDS & ": " & P3.DesignSections(IDS).Name
                i = i + 1
                If IST >= 0 Then S1(i) = IST & ": " & P3.DesignSections(IDS).Staging(0).S(IST).Name
                i = i + 1
                ' Wall indices are shown counting from 1, so index 0 is listed as 1.
                If IW >= 0 Then S1(i) = CInt(IW + 1) & ": " & P3.DesignSections(IDS).Staging(IW).MyWall.Name
                i = i + 1
                ' Item index as recorded: the support or nail position, or the stage for the
                ' factor-of-safety rows.
                If II >= 0 Then S1(i) = II
            Catch ex As Exception
            End Try

        End Sub

    End Class

End Module
End Namespace
