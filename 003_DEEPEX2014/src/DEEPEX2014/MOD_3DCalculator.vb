' Runs the 3D frame analysis of an excavation's bracing: struts, walers and anchors. Analyze is
' the entry point. It gates on the frame module and on calculated 2D design sections, then resets
' strut and anchor results. Next it analyzes walers, passes strut and anchor axial loads into
' them, redistributes unbalanced waler axial load along connected chains and handles re-entrant
' corners. A second pass does this again for walers with extensions, and the method ends with
' stress checks and the maximum support reaction. Two shared flags steer load passing and
' redistribution and are persisted to string and XML. The rest are helpers for stage counting,
' display activity, exploding, section optimization and strut unbraced lengths.
Namespace DEEPEX2014
Module MOD_3DCalculator
    ''' <summary>
    ''' Rounds the excavation plan sizes DX and DY up to whole multiples of the wall's stiffness
    ''' width and returns them in DXrec and DYrec. Returns True only if at least one size had to
    ''' grow. For example, DX = 10.3 and width 1.2 give nx = Int(8.58) = 8; 8 × 1.2 = 9.6 &lt; 10.3,
    ''' so DXrec = 9.6 + 1.2 = 10.8.
    ''' </summary>
    Public Function DifferentRectExcSizeProposed(ByRef DX As Double, ByRef DY As Double, ByRef DS As DesignSection, ByRef Windex As Integer, ByRef DXrec As Double, ByRef DYrec As Double, ByRef P3 As Project3D_Deep) As Boolean

        ' MyWallIndex maps the wall slot Windex of this design section to an entry in
        ' P3.WallSections.
        Dim WallIndex As Integer = DS.MyWallIndex(Windex)
        Dim StiffnessWidth As Double
        Dim isDifferent As Boolean
        ' Only sheet piles and soldier piles set a width. For any other wall type isDifferent
        ' stays False, so both outputs equal the inputs and the function keeps its default False.
        Select Case P3.WallSections(WallIndex).WallType
            Case WallTypes.SHEETPILE
                ' The sheet's b is doubled and scaled by the project's ConvDX factor before it is
                ' compared with DX and DY.
                StiffnessWidth = P3.WallSections(WallIndex).Sheet.b * 2 * P3.GeneralInfo.ConvDX
                isDifferent = True
            Case WallTypes.SOLDIER_PILE
                StiffnessWidth = P3.WallSections(WallIndex).S
                isDifferent = True
        End Select
        ' The outputs start as the inputs, so a dimension that is already a whole multiple comes
        ' back unchanged.
        DXrec = DX
        DYrec = DY
        If isDifferent Then
            ' Int floors the quotient, so nx and ny count the whole widths that fit inside each
            ' dimension.
            Dim nx As Integer = Int(DX / StiffnessWidth)
            Dim ny As Integer = Int(DY / StiffnessWidth)
            ' Both sides are rounded to 2 decimals, so a product that misses DX only by
            ' floating-point noise (9.5999999 against 9.6) does not count as short.
            If Math.Round(nx * StiffnessWidth, 2) < Math.Round(DX, 2) Then
                DXrec = nx * StiffnessWidth + StiffnessWidth
                ' The proposed size is stored to 3 decimals.
                DXrec = Math.Round(DXrec, 3)
                DifferentRectExcSizeProposed = True
            End If
            ' Y is handled independently of X, so either dimension alone can make the result True.
            If Math.Round(ny * StiffnessWidth, 2) < Math.Round(DY, 2) Then
                DYrec = ny * StiffnessWidth + StiffnessWidth
                DYrec = Math.Round(DYrec, 3)
                DifferentRectExcSizeProposed = True
            End If
        End If

    End Function
    ''' <summary>
    ''' Holds the frame analysis sequence and its helpers. The two shared flags are settings for the
    ''' whole application and are not tied to one project.
    ''' </summary>
    Public Class Calculator3D

        ''' <summary>
        ''' Passed as PassSameLoadsAtEnds whenever strut and anchor loads are pushed to walers.
        ''' Defaults to False and is persisted only for file versions 17.25 and up.
        ''' </summary>
        Public Shared UseMaximumAxialLoadsForWalers As Boolean = False

        ''' <summary>
        ''' Writes both flags on one line as UseMaximumAxialLoadsForWalers, DIVS,
        ''' RedistributeUnbalancedAxialWalerLoads, newline. FromString reads them back in this
        ''' order. Below 17.25 nothing is assigned, so the function returns Nothing.
        ''' </summary>
        Public Shared Function SaveToString(ByRef MyVER As Double, ByRef DIVS As String) As String
            If MyVER >= 17.25 Then
                SaveToString = UseMaximumAxialLoadsForWalers & DIVS & RedistributeUnbalancedAxialWalerLoads & vbNewLine
            End If
        End Function

        ''' <summary>
        ''' Reads the two flags written by SaveToString. GetTextToCharNew advances the cursor n past
        ''' each delimiter, so the first read must use DIVS and the second vbNewLine. The text is
        ''' converted to Boolean implicitly. Files older than 17.25 get the defaults False and True.
        ''' </summary>
        Public Shared Sub FromString(ByRef e As String, ByRef MyVER As Double, ByRef DIVS As String, ByRef n As Integer)
            If MyVER >= 17.25 Then
                UseMaximumAxialLoadsForWalers = GetTextToCharNew(e, n, DIVS)
                RedistributeUnbalancedAxialWalerLoads = GetTextToCharNew(e, n, vbNewLine)
            Else
                UseMaximumAxialLoadsForWalers = False
                RedistributeUnbalancedAxialWalerLoads = True
            End If
        End Sub

        ''' <summary>
        ''' Emits one element named GENNAME with an ID attribute and one child element per flag,
        ''' each holding its Boolean as text.
        ''' </summary>
        Public Shared Sub WriteToXML(ByRef wn As System.Xml.XmlWriter, ByRef GENNAME As String, ByRef ID As String)

            wn.WriteStartElement(GENNAME)
            wn.WriteAttributeString("ID", ID)
            wn.WriteElementString("UseMaximumAxialLoadsForWalers", UseMaximumAxialLoadsForWalers)
            wn.WriteElementString("RedistributeUnbalancedAxialWalerLoads", RedistributeUnbalancedAxialWalerLoads)
            wn.WriteEndElement()

        End Sub

        ''' <summary>
        ''' Matches child nodes by local name, so node order does not matter. Unknown nodes are
        ''' skipped, and a flag with no node keeps its current value. InnerText becomes Boolean
        ''' through VB implicit conversion.
        ''' </summary>
        Public Shared Sub ReadXML(ByRef wn As Xml.XmlNodeList)
            For Each xmlItem As Xml.XmlNode In wn
                Select Case xmlItem.LocalName
                    Case "UseMaximumAxialLoadsForWalers" : UseMaximumAxialLoadsForWalers = xmlItem.InnerText
                    Case "RedistributeUnbalancedAxialWalerLoads" : RedistributeUnbalancedAxialWalerLoads = xmlItem.InnerText
                End Select
            Next
        End Sub
        ''' <summary>
        ''' Order matters throughout this method. Results are reset, walers are analyzed, loads are
        ''' passed, axial loads are calculated, then redistributed, then corners are processed, and
        ''' only then come the checks. Each step reads what the one before it wrote.
        ''' </summary>
        Sub Analyze(ByRef DS() As DesignSection, ByRef P3 As Project3D_Deep)
            ' Cleared first, so any early exit below leaves the frame marked as not calculated
            ' with no stored maximum reaction.
            P3.Frame3DisCalculated = False
            P3.FmaxSupports = 0
            ' Fixed to True here, so every call below runs its extension-aware branch.
            Dim OptConsiderWalerEXT As Boolean = True
            ExamineDXchecks()
            DeepExLink.DeepExEntity.dbRef = Project3D.DxLinkWrap.internalProject.GlobalProjectDB
            ' Without the module the method exits. Silent mode only suppresses the message.
            If Not EnableFrame3Dcalcs Then
                If Not RunInSilentMode Then
                    MsgBox("Frame analysis module is not enabled. Please purchase module from Northwind Software Inc. to activate this feature.", MsgBoxStyle.OkOnly, MyProgName & ":  Module not activated")
                End If
                Exit Sub
            End If

            'check if all DS are analyzed
            If RequiredDScalculated(DS, P3.WallPerimeters) = False Then
                ' Collects the design section of each perimeter and of each segment with a custom
                ' section; all of them must be calculated before the frame can run.
                MsgBox("Frame analysis cannot be performed because 2D design sections are not analyzed. Complete the 2D sections analysis first.", MsgBoxStyle.OkOnly, MyProgName & ":  Warning")
                Exit Sub
            End If
            ' need to reset supports before troubleshooting strut - waler connections:
            SteelConnectionGenerator.RemoveNonMatchingConnections(P3.SteelConnections, P3.WaleSegments, P3.Struts3D)
            ' Strut and anchor result arrays are resized and cleared before the walers are
            ' analyzed, so forces from an earlier run are not added onto the new ones.
            ResetStruts(P3.Struts3D, P3)
            ResetAnchors(P3.Anchors3D, P3)
            Dim HasWalersWithExt As Boolean = False
            If OptConsiderWalerEXT Then
                ' Analyzes walers without extensions first and those with extensions after them,
                ' and sets HasWalersWithExt when any extended waler exists.
                AnalyzeWalesWithExtensionLogic(P3.DesignSections, P3, HasWalersWithExt)
            Else
                AnalyzeWales(DS, P3)
            End If
            ' Runs after the waler analysis and before loads are passed. It writes the start force
            ' FxST of each anchor tied to a bracing line for every stage.
            AnalyzeAnchorsOnBracingLines(P3.Anchors3D, P3.WallPerimeters, P3.WaleSegments, P3.Struts3D, P3.NODES, DS, P3)
            '(1) set Fx and MaxMin vals to be negative
            PassStrutAnchorLoads(P3.Struts3D, P3.Anchors3D, UseMaximumAxialLoadsForWalers)
            '(2) calculate Fx
            CalculateWalerAxialLoads(P3.WaleSegments, P3.Struts3D, P3.Anchors3D, P3, OptConsiderWalerEXT)
            '(3) redistribute Fx
            RedistributeAxialUnbalancedLoadAllStagesSetMax(P3.WaleSegments, P3.NODES, P3.NODES_VAR, P3.WallPerimeters, OptConsiderWalerEXT)
            '(2B) passback loads to struts and anchors at any waler re-entrant corners (corners facing the center of the excavation):
            AnalyzeReEntrantCornersAllStages(P3.WaleSegments, P3.NODES, P3.NODES_VAR, P3.WallPerimeters, P3, OptConsiderWalerEXT)

            '(4) connect any walers with extensions which have been omitted from Fx calcs in (2)

            If OptConsiderWalerEXT And HasWalersWithExt Then
                ' The second pass repeats steps 2 to 8 once the extended walers have been
                ' re-analyzed. It runs only when at least one extended waler was found in the
                ' first pass.
                AnalyzeWalersWithOnlyExtension(DS, P3)
                '(5) need to reset all FX loads again so as not double count:
                ResetAxialWalerLoadsAllStages(P3.WaleSegments)
                '(6) calc new waler loads on all walers, ordered based on number of walers a waler is connected to ( all those with more than one connection first):
                CalculateWalerAxialLoads(P3.WaleSegments, P3.Struts3D, P3.Anchors3D, P3, OptConsiderWalerEXT)
                '(7) redistribute Fx
                RedistributeAxialUnbalancedLoadAllStagesSetMax(P3.WaleSegments, P3.NODES, P3.NODES_VAR, P3.WallPerimeters, OptConsiderWalerEXT)

                ' (8) analyze reentrant
                AnalyzeReEntrantCornersAllStages(P3.WaleSegments, P3.NODES, P3.NODES_VAR, P3.WallPerimeters, P3, OptConsiderWalerEXT)

            End If

            '(8) perform design checks on walers:

            Dim c As Integer = 0
            ' Waler checks take a single design section: the one of the first perimeter, or index
            ' 0 when there is no perimeter.
            If P3.WallPerimeters.Count > 0 Then c = P3.WallPerimeters(0).DS_Index
            ' Clamps c into the DS array bounds. For example, DS_Index 5 with three sections
            ' (upper bound 2) becomes 2, and a negative index becomes 0.
            c = Math.Max(Math.Min(c, DS.GetUpperBound(0)), 0)
            ' Struts find their own design section through the perimeter of the first waler they
            ' frame into.
            CalculateStressChecksOnStruts(P3.Struts3D, P3.WaleSegments, DS, P3.WallPerimeters, P3)
            CalculateStressChecksOnWalers(P3.WaleSegments, DS(c), P3, OptConsiderWalerEXT)
            CalculateStressChecksOnAnchors(P3.Anchors3D, P3)
            ' Connection checks run last among the checks, after every strut, waler and anchor
            ' force is final.
            SteelConnectionDeepCalculator.PerformCalculationsForAllStages(P3)
            ' Stores the largest strut or anchor reaction for the project.
            P3.FmaxSupports = ProjectPlanDraw.DrawPlan_MaxSupportReaction(P3.Struts3D, P3.Anchors3D)
            Call CheckDeepExcavationStabilityChecks502(P3)
        End Sub
        ''' <summary>
        ''' Analyzes each waler in list order for all stages. It then marks the frame calculated,
        ''' even when there are no walers.
        ''' </summary>
        Private Sub AnalyzeWales(ByRef DS() As DesignSection, ByRef P3 As Project3D_Deep)
            If Not P3.WaleSegments Is Nothing Then
                For i As Integer = 0 To P3.WaleSegments.Count - 1
                    P3.WaleSegments(i).AnalyzeWalerAllStages(DS, i, P3)
                Next
            End If
            P3.Frame3DisCalculated = True
        End Sub
        ''' <summary>
        ''' Builds the analysis order as every waler without extensions, in list order, followed by
        ''' the extended walers in the order given by ReturnOrderedListOfWaleSegsWithExtension.
        ''' HasWalersWithExt becomes True only when that second list is non-empty.
        ''' </summary>
        Private Sub AnalyzeWalesWithExtensionLogic(ByRef DS() As DesignSection, ByRef P3 As Project3D_Deep, ByRef HasWalersWithExt As Boolean)
            If Not P3.WaleSegments Is Nothing Then
                Dim WalersWithNoExtention As New List(Of Integer)
                For i As Integer = 0 To P3.WaleSegments.Count - 1
                    ' This list gets the extended walers appended below, so at the end it holds
                    ' the full analysis order.
                    If P3.WaleSegments(i).HasExtensions(P3.WaleSegments) = False Then WalersWithNoExtention.Add(i)
                Next
                Dim WalersWithExtention As New List(Of Integer)
                WalersWithExtention = ReturnOrderedListOfWaleSegsWithExtension(P3)
                If Not WalersWithExtention Is Nothing Then
                    If WalersWithExtention.Count > 0 Then
                        HasWalersWithExt = True
                        WalersWithNoExtention.AddRange(WalersWithExtention)
                    End If
                End If
                ' Each waler is analyzed once, in the combined order, so extended walers see the
                ' results of the plain ones.
                For i As Integer = 0 To WalersWithNoExtention.Count - 1
                    P3.WaleSegments(WalersWithNoExtention(i)).AnalyzeWalerAllStages(DS, WalersWithNoExtention(i), P3)
                Next
            End If
            P3.Frame3DisCalculated = True
        End Sub
        ''' <summary>
        ''' Re-analyzes only the extended walers, in the same start-only, end-only, both-ends order,
        ''' after the first round of axial loads has been set.
        ''' </summary>
        Sub AnalyzeWalersWithOnlyExtension(ByRef DS() As DesignSection, ByRef P3 As Project3D_Deep)
            If Not P3.WaleSegments Is Nothing Then
                Dim WalersWithExtention As New List(Of Integer)
                WalersWithExtention = ReturnOrderedListOfWaleSegsWithExtension(P3)
                For i As Integer = 0 To WalersWithExtention.Count - 1
                    P3.WaleSegments(WalersWithExtention(i)).AnalyzeWalerAllStages(DS, WalersWithExtention(i), P3)
                Next
            End If

        End Sub
        ''' <summary>
        ''' Orders extended walers in three passes: walers extended only at the start, then only at
        ''' the end, then at both ends. The conditions exclude each other, so each index appears at
        ''' most once, and a waler with no extension is omitted. For example, walers 0 (both), 1
        ''' (start), 2 (end) and 3 (none) give {1, 2, 0}.
        ''' </summary>
        Function ReturnOrderedListOfWaleSegsWithExtension(ByRef P3 As Project3D_Deep) As List(Of Integer)
            Dim WalersWithExtention As New List(Of Integer)
            For i As Integer = 0 To P3.WaleSegments.Count - 1
                If P3.WaleSegments(i).HasExtensionStart(P3.WaleSegments) And Not P3.WaleSegments(i).HasExtensionEnd(P3.WaleSegments) Then
                    WalersWithExtention.Add(i)
                End If
            Next
            For i As Integer = 0 To P3.WaleSegments.Count - 1
                If Not P3.WaleSegments(i).HasExtensionStart(P3.WaleSegments) And P3.WaleSegments(i).HasExtensionEnd(P3.WaleSegments) Then
                    WalersWithExtention.Add(i)
                End If
            Next
            For i As Integer = 0 To P3.WaleSegments.Count - 1
                If P3.WaleSegments(i).HasExtensionStart(P3.WaleSegments) And P3.WaleSegments(i).HasExtensionEnd(P3.WaleSegments) Then
                    WalersWithExtention.Add(i)
                End If
            Next
            Return WalersWithExtention
        End Function
        ''' <summary>
        ''' Returns False at the first referenced design section that is not calculated. An empty
        ''' perimeter list references none and returns True.
        ''' </summary>
        Function RequiredDScalculated(ByRef DS() As DesignSection, ByRef WPL As List(Of WallPerimeter)) As Boolean
            Dim DSL As New List(Of Integer)
            DSL = ListDS(WPL)
            For Each DSindx As Integer In DSL
                If Not DS(DSindx).IsCalculated Then Return False
            Next

            Return True

        End Function
        ''' <summary>
        ''' Lists each perimeter's design section plus the section of any segment flagged
        ''' UseCustomDS, then removes repeated indices.
        ''' </summary>
        Function ListDS(ByRef WPL As List(Of WallPerimeter)) As List(Of Integer)
            Dim DSList As New List(Of Integer)
            For Each Perimeter As WallPerimeter In WPL
                DSList.Add(Perimeter.DS_Index)
                For Each Seg As WallSegment In Perimeter.SEGS
                    If Seg.UseCustomDS Then DSList.Add(Seg.DSindex)
                Next
            Next
            ListRemoveDuplicates(DSList)
            Return DSList
        End Function
        ''' <summary>
        ''' Sizes each strut's result arrays to the highest stage used by the strut or by either
        ''' waler it frames into. For example, strut stages 0..4 and waler stages 0..6 give nMax =
        ''' 6.
        ''' </summary>
        Public Sub ResetStruts(ByRef S3 As List(Of Strut3DD), ByRef P3 As Project3D_Deep)

            If Not S3 Is Nothing Then
                Dim nMax As Integer
                For i As Integer = 0 To S3.Count - 1
                    nMax = S3(i).IsActive.GetUpperBound(0)
                    Try
                        ' A failing waler lookup, such as a stale WL1_Index, is swallowed and
                        ' leaves nMax at the strut's own bound.
                        If S3(i).UseWaleN1 Then nMax = Math.Max(nMax, P3.WaleSegments(S3(i).WL1_Index).IsActive.GetUpperBound(0))
                    Catch ex As Exception

                    End Try
                    Try
                        If S3(i).UseWaleN2 Then nMax = Math.Max(nMax, P3.WaleSegments(S3(i).WL2_Index).IsActive.GetUpperBound(0))
                    Catch ex As Exception

                    End Try
                    S3(i).Reset_Support_Results(nMax)

                    ' The free length is recalculated after the reset, because it depends on
                    ' current node and waler geometry.
                    S3(i).MySupport.Lfree = S3(i).Return_NetLength(P3.NODES, P3.GeneralInfo, 0.0#, 0.0#, False, P3.WaleSegments, P3)    'all active values
                Next
            End If
        End Sub
        ''' <summary>
        ''' Anchors are reset over their own stage range only; walers are not consulted.
        ''' </summary>
        Public Sub ResetAnchors(ByRef S3 As List(Of Anchor3D), ByRef P3 As Project3D_Deep)

            If Not S3 Is Nothing Then
                Dim nUP As Integer
                For i As Integer = 0 To S3.Count - 1
                    nUP = S3(i).IsActive.GetUpperBound(0)
                    S3(i).ResetResults(nUP, P3)

                Next

            End If

        End Sub

        ''' <summary>
        ''' Pushes each strut's and anchor's axial results into their Fx and max/min values. It is
        ''' called before waler axial loads are calculated and again after re-entrant corners change
        ''' strut or anchor loads.
        ''' </summary>
        Public Sub PassStrutAnchorLoads(ByRef S3 As List(Of Strut3DD), ByRef A3 As List(Of Anchor3D), Optional PassSameLoadsAtEnds As Boolean = False)
            If Not S3 Is Nothing Then
                For i As Integer = 0 To S3.Count - 1
                    S3(i).Pass_Fx_AndMaxMinVals(PassSameLoadsAtEnds)


                Next
            End If
            If Not A3 Is Nothing Then
                For i As Integer = 0 To A3.Count - 1
                    A3(i).Pass_Fx_AndMaxMinVals()


                Next
            End If
        End Sub
        ''' <summary>
        ''' Clears the axial stage results of every waler, extended or not, before the second
        ''' calculation pass.
        ''' </summary>
        Private Sub ResetAxialWalerLoadsAllStages(ByRef W3 As List(Of WaleSegment))

            For Each Wales As WaleSegment In W3
                Wales.ResetWalerBeamAxialStageResults()
            Next

        End Sub
        ''' <summary>
        ''' Calculates every waler's axial loads before any maximum is taken. The maxima are set in
        ''' a separate loop, once all walers hold their stage loads.
        ''' </summary>
        Private Sub CalculateWalerAxialLoads(ByRef W3 As List(Of WaleSegment), ByRef S3 As List(Of Strut3DD), ByRef A3 As List(Of Anchor3D), ByRef P3 As Project3D_Deep, OptConsiderWalerExtensions As Boolean)
            If Not W3 Is Nothing Then
                For MyIndex As Integer = 0 To W3.Count - 1
                    CalculateWalerAxialLoads(W3(MyIndex), S3, MyIndex, W3, A3, P3, OptConsiderWalerExtensions)
                Next

                For MyIndex As Integer = 0 To W3.Count - 1
                    W3(MyIndex).SetMaxAxialStage()
                Next
            End If
        End Sub
        ''' <summary>
        ''' Redistributes and then updates each waler's maximum axial stage. When
        ''' RedistributeUnbalancedAxialWalerLoads is False it does nothing and the earlier maxima
        ''' stand.
        ''' </summary>
        Private Sub RedistributeAxialUnbalancedLoadAllStagesSetMax(ByRef W3 As List(Of WaleSegment), ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef WP As List(Of WallPerimeter), optConsiderWalerEXT As Boolean)
            If RedistributeUnbalancedAxialWalerLoads Then
                RedistributeAxialUnbalancedLoadAllStages(W3, NN, NV, WP, optConsiderWalerEXT)
                For MyIndex As Integer = 0 To W3.Count - 1
                    W3(MyIndex).SetMaxAxialStage()
                Next
            End If
        End Sub
        ''' <summary>
        ''' Turns on redistribution of unbalanced waler axial load. It is persisted alongside
        ''' UseMaximumAxialLoadsForWalers, and pre-17.25 files force it to True.
        ''' </summary>
        Public Shared RedistributeUnbalancedAxialWalerLoads As Boolean = True
        ''' <summary>
        ''' For each active stage, adds axial load from struts, anchors and connected walers, then
        ''' balances the waler. The extension branch replaces the connected-waler step with the
        ''' extension-aware pass plus intermediate walers not tied to real or extended ends.
        ''' </summary>
        Private Sub CalculateWalerAxialLoads(ByRef W3 As WaleSegment, ByRef S3 As List(Of Strut3DD), ByRef MyIndex As Integer, ByRef W33 As List(Of WaleSegment), ByRef A3 As List(Of Anchor3D), ByRef P3 As Project3D_Deep, OptConsiderWalerExtensions As Boolean)
            If Not W3 Is Nothing Then
                ' 1.  pass back loads to walers:
                If Not OptConsiderWalerExtensions Then
                    For MyN As Integer = 0 To W3.IsActive.GetUpperBound(0)
                        If W3.IsActive(MyN) Then
                            W3.PassAxialLoadFromStruts(MyN, S3, MyIndex, P3, OptConsiderWalerExtensions)
                            W3.PassAxialLoadFromAnchors(MyN, A3, MyIndex, P3, OptConsiderWalerExtensions)
                            W3.PassAxialLoadFromConnectedWalers(MyN, W33, MyIndex, P3)
                            'BALANCE OUT AXIAL LOAD
                            W3.BalanceOutAxial(MyN)
                        End If
                    Next
                Else
                    For MyN As Integer = 0 To W3.IsActive.GetUpperBound(0)

                        If W3.IsActive(MyN) Then
                            W3.PassAxialLoadFromStruts(MyN, S3, MyIndex, P3, OptConsiderWalerExtensions)
                            W3.PassAxialLoadFromAnchors(MyN, A3, MyIndex, P3, OptConsiderWalerExtensions)
                            W3.PassAxialLoadFromConnectedWalersWithExtension(MyN, W33, MyIndex, P3)
                            W3.PassAxialLoadFromIntermediateWalersNotAssociatedWithRealAndExtendedEnds(MyN, W33, MyIndex, P3)
                            'BALANCE OUT AXIAL LOAD
                            W3.BalanceOutAxial(MyN)
                        End If
                    Next
                End If

                ' Friction reduction mode 2 reduces the axial load for shear along the waler, but
                ' only after every active stage has been balanced.
                If W3.FrictionReductionMode = 2 Then
                    For MyN As Integer = 0 To W3.IsActive.GetUpperBound(0)
                        If W3.IsActive(MyN) Then
                            W3.ReduceAxialForShearAlongWaler(MyN)
                        End If
                    Next
                End If
            End If
        End Sub
        ''' <summary>
        ''' Checks only struts whose first end uses a waler; the design section comes from that
        ''' waler's perimeter. A strut without a first waler gets no check here.
        ''' </summary>
        Shared Sub CalculateStressChecksOnStruts(ByRef S3 As List(Of Strut3DD), ByRef W3 As List(Of WaleSegment), ByVal DS() As DesignSection, ByRef WP As List(Of WallPerimeter), ByRef P3 As Project3D_Deep, Optional IsCalculated As List(Of Boolean) = Nothing)
            If S3 Is Nothing Then Exit Sub
            Dim DSInd As Integer = 0
            For i As Integer = 0 To S3.Count - 1
                DSInd = 0
                If S3(i).UseWaleN1 Then
                    DSInd = WP(W3(S3(i).WL1_Index).WP_Index).DS_Index
                    S3(i).PerformStructuralChecks(DS(DSInd), i, P3)
                End If


            Next
        End Sub
        ''' <summary>
        ''' Every waler is checked against the one design section passed in, which Analyze picks
        ''' from the first perimeter.
        ''' </summary>
        Shared Sub CalculateStressChecksOnWalers(ByRef W3 As List(Of WaleSegment), ByRef DS As DesignSection, ByRef P3 As Project3D_Deep, OptConsiderWalerEXT As Boolean, Optional IsCalculated As List(Of Boolean) = Nothing)
            If Not W3 Is Nothing Then
                For i As Integer = 0 To W3.Count - 1
                    W3(i).PerformCapacityChecks(i, DS, P3, OptConsiderWalerEXT, IsCalculated)
                Next
            End If
        End Sub
        Shared Sub CalculateStressChecksOnAnchors(ByRef A3 As List(Of Anchor3D), ByRef P3 As Project3D_Deep)
            If Not A3 Is Nothing Then
                For i As Integer = 0 To A3.Count - 1
                    A3(i).PerformStructuralChecks(i, P3)
                Next
            End If
        End Sub
        ''' <summary>
        ''' Replaces each stage's Fx, FxST and FxEND with its absolute value. The loop bound comes
        ''' from Fx, so FxST and FxEND need at least as many entries.
        ''' </summary>
        Shared Sub SetAnchorReactionsToPositive(ByRef A3 As List(Of Anchor3D))
            'DEEPEX requires all reactions to be positive
            If Not A3 Is Nothing Then
                For Each Anchor As Anchor3D In A3
                    If Not Anchor.MySupport Is Nothing Then
                        If Not Anchor.MySupport.Fx Is Nothing Then
                            For i As Integer = 0 To Anchor.MySupport.Fx.GetUpperBound(0)
                                Anchor.MySupport.Fx(i) = Math.Abs(Anchor.MySupport.Fx(i))
                                Anchor.MySupport.FxST(i) = Math.Abs(Anchor.MySupport.FxST(i))
                                Anchor.MySupport.FxEND(i) = Math.Abs(Anchor.MySupport.FxEND(i))
                            Next
                        End If
                    End If
                Next
            End If
        End Sub
        ''' <summary>
        ''' Returns the highest stage index, not a count, across walers, anchors, struts and
        ''' perimeters. Arrays of length 5 give 4; with no items the result is 0.
        ''' </summary>
        Public Function NumberOfStages(ByRef W As List(Of WaleSegment), ByRef A3 As List(Of Anchor3D), ByRef S3 As List(Of Strut3DD), ByRef WP As List(Of WallPerimeter)) As Integer
            Dim n As Integer
            If Not W Is Nothing Then
                For i As Integer = 0 To W.Count - 1
                    n = Math.Max(n, W(i).IsActive.GetUpperBound(0))
                Next
            End If
            If Not A3 Is Nothing Then
                For i As Integer = 0 To A3.Count - 1
                    n = Math.Max(n, A3(i).IsActive.GetUpperBound(0))
                Next
            End If
            If Not S3 Is Nothing Then
                For i As Integer = 0 To S3.Count - 1
                    n = Math.Max(n, S3(i).IsActive.GetUpperBound(0))
                Next
            End If
            If Not WP Is Nothing Then
                For i As Integer = 0 To WP.Count - 1
                    n = Math.Max(n, WP(i).IsActive.GetUpperBound(0))
                Next
            End If
            Return n
        End Function
        ''' <summary>
        ''' Tells whether anything is active at stage MyN. Each item's stage is clamped to its own
        ''' upper bound, so stage 7 on an array 0..4 reads stage 4. With OptShowAll off, only walers
        ''' whose Z is within 0.5 of ZL count, and anchors and struts count only through an active
        ''' waler at that level.
        ''' </summary>
        Public Function ItemIsActive(ByRef MyN As Integer, ByRef W As List(Of WaleSegment), ByRef A3 As List(Of Anchor3D), ByRef S3 As List(Of Strut3DD), ByRef OptShowAll As Boolean, ByRef ZL As Double) As Boolean
            Dim MYIt As Integer
            ' The default True makes every Exit Function below mean "active"; only a full
            ' fall-through reaches Return False.
            ItemIsActive = True
            If OptShowAll Then
                If Not W Is Nothing Then
                    For i As Integer = 0 To W.Count - 1
                        MYIt = Math.Min(MyN, W(i).IsActive.GetUpperBound(0))
                        If W(i).IsActive(MYIt) Then Exit Function
                    Next
                End If
                If Not A3 Is Nothing Then
                    For i As Integer = 0 To A3.Count - 1
                        MYIt = Math.Min(MyN, A3(i).IsActive.GetUpperBound(0))
                        If A3(i).IsActive(MYIt) Then Exit Function
                    Next
                End If
                If Not S3 Is Nothing Then
                    For i As Integer = 0 To S3.Count - 1
                        MYIt = Math.Min(MyN, S3(i).IsActive.GetUpperBound(0))
                        If S3(i).IsActive(MYIt) Then Exit Function
                    Next
                End If
            Else
                If Not W Is Nothing Then
                    For i As Integer = 0 To W.Count - 1
                        MYIt = Math.Min(MyN, W(i).IsActive.GetUpperBound(0))
                        If W(i).IsActive(MYIt) Then
                            If VAL_IsWithinTolerance(W(i).Z, ZL, 0.5) Then Exit Function
                        End If
                    Next
                End If
                If Not A3 Is Nothing Then
                    For i As Integer = 0 To A3.Count - 1
                        MYIt = Math.Min(MyN, A3(i).IsActive.GetUpperBound(0))
                        If A3(i).IsActive(MYIt) And A3(i).UseWale1 Then
                            ' Anchors are judged by the waler they use, with the stage already
                            ' clamped to the anchor's own range.
                            If W(A3(i).WS_Index1).IsActive(MYIt) Then
                                If VAL_IsWithinTolerance(W(A3(i).WS_Index1).Z, ZL, 0.5) Then Exit Function
                            End If
                        End If
                    Next
                End If
                If Not S3 Is Nothing Then
                    For i As Integer = 0 To S3.Count - 1
                        MYIt = Math.Min(MyN, S3(i).IsActive.GetUpperBound(0))
                        If S3(i).IsActive(MYIt) Then
                            ' Either strut end can qualify the strut, each through its own waler.
                            If S3(i).UseWaleN1 Then
                                If W(S3(i).WL1_Index).IsActive(MYIt) Then
                                    If VAL_IsWithinTolerance(W(S3(i).WL1_Index).Z, ZL, 0.5) Then Exit Function
                                End If
                            End If
                            If S3(i).UseWaleN2 Then
                                If W(S3(i).WL2_Index).IsActive(MYIt) Then
                                    If VAL_IsWithinTolerance(W(S3(i).WL2_Index).Z, ZL, 0.5) Then Exit Function
                                End If
                            End If
                        End If
                    Next
                End If
            End If
            Return False
        End Function
        ''' <summary>
        ''' A WaleSegment is built only as a handle for Explode_All over the whole waler list.
        ''' Struts explode through the shared Strut3DD method against the project's strut sections.
        ''' </summary>
        Public Sub ExplodeItems(ByRef W As List(Of WaleSegment), ByRef S3 As List(Of Strut3DD), ByRef P3 As Project3D_Deep)
            If Not W Is Nothing Then
                Dim WL As New WaleSegment(False, Nothing)
                WL.Explode_All(W, P3.WaleSections)
            End If

            If Not S3 Is Nothing Then
                Strut3DD.Explode_All(S3, P3.Struts, P3)
            End If

        End Sub
        ''' <summary>
        ''' Splits walers at the given elevations; struts are not touched here.
        ''' </summary>
        Public Sub ExplodeItemsByLevel(ByRef W As List(Of WaleSegment), ByRef S3 As List(Of Strut3DD), ByRef ELS() As Double, ByRef WaleSections As List(Of WaleSection))
            If Not W Is Nothing Then
                Dim WL As New WaleSegment(False, Nothing)
                WL.Exlode_ByElevations(W, ELS, WaleSections)
            End If


        End Sub
        ''' <summary>
        ''' Uses the design section of the first perimeter, or 0, then regenerates the steel
        ''' connections, since section changes can affect them.
        ''' </summary>
        Public Sub OptimizeFrame(ByRef W As List(Of WaleSegment), ByRef S3 As List(Of Strut3DD), ByRef WLS As List(Of WaleSection), ByRef ST3() As Strut, ByRef P3 As Project3D_Deep)

            Dim n As Integer = 0
            If Not P3.WallPerimeters Is Nothing AndAlso P3.WallPerimeters.Count > 0 Then n = P3.WallPerimeters(0).DS_Index
            OptimizeFrame(W, S3, WLS, ST3, P3.DesignSections(n), P3)
            SteelConnectionGenerator.RegenAll(False, P3)
        End Sub
        ''' <summary>
        ''' Optimizes waler and strut sections, then reports old and new names per item. It refuses
        ''' to run until Analyze has marked the frame calculated, because optimization relies on its
        ''' forces.
        ''' </summary>
        Public Sub OptimizeFrame(ByRef W As List(Of WaleSegment), ByRef S3 As List(Of Strut3DD), ByRef WLS As List(Of WaleSection), ByRef ST3() As Strut, ByRef DS As DesignSection, ByRef P3 As Project3D_Deep)
            If P3.Frame3DisCalculated = False Then
                MsgBox("Frame analysis has not been performed. Optimization is not possible", MsgBoxStyle.OkOnly, MyProgName & ":  Warning")
                Exit Sub
            End If
            If Not W Is Nothing Then
                If W.Count > 0 Then
                    ' Serves only as the instance that runs OptimizeWalers over the full list.
                    Dim WL As New WaleSegment(False, 0, P3)

                    Dim n As Integer = W.Count - 1

                    Dim WaleBeam1OldNames(n) As String
                    Dim WaleBeam1NewNames(n) As String
                    Dim WaleNotOptimized(n) As Boolean
                    For i As Integer = 0 To n
                        ' Names are captured only for standard sections; other waler types keep
                        ' Nothing in both name arrays.
                        If W(i).WalerSectionType = WaleSectionTypes.STANDARD Then
                            WaleBeam1OldNames(i) = WLS(W(i).WL_Index).BM.Section
                            ' Multi-beam sections are shown with their count, so 2 beams of a
                            ' section "S" read "2xS".
                            If WLS(W(i).WL_Index).UseMultipleBeams Then WaleBeam1OldNames(i) = WLS(W(i).WL_Index).nBeams & "x" & WLS(W(i).WL_Index).BM.Section
                        End If
                    Next
                    ' The DEEP_RED argument always comes from design section 0, while DS is the
                    ' one chosen by the caller.
                    WL.OptimizeWalers(W, WLS, P3.DesignSections(0).DEEP_RED, DS, P3)
                    For i As Integer = 0 To n
                        If W(i).WalerSectionType = WaleSectionTypes.STANDARD Then
                            WaleBeam1NewNames(i) = WLS(W(i).WL_Index).BM.Section
                            If WLS(W(i).WL_Index).UseMultipleBeams Then WaleBeam1NewNames(i) = WLS(W(i).WL_Index).nBeams & "x" & WLS(W(i).WL_Index).BM.Section
                        End If
                    Next

                    Dim OSW1(n) As String
                    Dim Fstr1 As String = ""
                    ' Lines for standard walers pair the captured old and new names by index i.
                    For i As Integer = 0 To n
                        If W(i).WalerSectionType = WaleSectionTypes.STANDARD Then
                            OSW1(i) = "Waler: " & W(i).Name & " original section: " & WaleBeam1OldNames(i) & ", optimized section: " & WaleBeam1NewNames(i)
                            Fstr1 = Fstr1 & OSW1(i) & vbNewLine
                        Else
                            OSW1(i) = "Waler: " & W(i).Name & " is hydraulic waler, cannot be optimized"
                        End If
                    Next
                    MsgBox(Fstr1, MsgBoxStyle.OkOnly, MyProgName & ":  Waler Optimization")

                End If
            End If


            If Not S3 Is Nothing Then
                If S3.Count > 0 Then

                    Dim n As Integer = S3.Count - 1

                    Dim StrutBeam1OldNames(n) As String
                    Dim StrutBeam1NewNames(n) As String
                    For i As Integer = 0 To n
                        ' A strut's section is read through SP_Index into ST3. Struts sharing an
                        ' index share a section, so their old and new names move together.
                        StrutBeam1OldNames(i) = ST3(S3(i).SP_Index).BM.Section
                    Next
                    ' Like the waler call, DEEP_RED comes from design section 0.
                    Strut3DD.OptimizeAllStruts(S3, ST3, P3.DesignSections(0).DEEP_RED, DS, P3)
                    For i As Integer = 0 To n
                        StrutBeam1NewNames(i) = ST3(S3(i).SP_Index).BM.Section
                    Next

                    Dim OSW1(n) As String
                    Dim Fstr1 As String = ""
                    For i As Integer = 0 To n
                        OSW1(i) = "Strut: " & S3(i).Name & " original section: " & StrutBeam1OldNames(i) & ", optimized section: " & StrutBeam1NewNames(i)
                        Fstr1 = Fstr1 & OSW1(i) & vbNewLine
                    Next
                    MsgBox(Fstr1, MsgBoxStyle.OkOnly, MyProgName & ":  Strut Optimization")

                End If
            End If
        End Sub


        ''' <summary>
        ''' Only anchors flagged to connect at a bracing-line start are analyzed, for every stage in
        ''' their range.
        ''' </summary>
        Public Sub AnalyzeAnchorsOnBracingLines(ByRef A3 As List(Of Anchor3D), ByRef WP As List(Of WallPerimeter), ByRef WS As List(Of WaleSegment), ByRef S3 As List(Of Strut3DD), ByRef NN As List(Of NODE), ByRef DS() As DesignSection, ByRef P3 As Project3D_Deep)

            If A3.Count = 0 Then Exit Sub

            For i As Integer = 0 To A3.Count - 1
                'step 1:  check if anchor is at a bracing line or not:
                If A3(i).ConnectToBracingLineStart Then
                    'now go in and analyze the SIngle Anchor:
                    For MYN As Integer = 0 To A3(i).IsActive.GetUpperBound(0)
                        AnalyzeAnch3DOnBracingLine(MYN, A3(i), A3, WP, WS, S3, NN, DS, P3)
                    Next
                End If
            Next

        End Sub

        ''' <summary>
        ''' For an active stage, finds the bracing line by the anchor's start tag and stores the
        ''' calculated load in FxST. An inactive stage or an unknown tag leaves FxST as it was.
        ''' </summary>
        Public Sub AnalyzeAnch3DOnBracingLine(ByRef MyN1 As Integer, ByRef Anch3D As Anchor3D, ByRef A3 As List(Of Anchor3D), ByRef WP As List(Of WallPerimeter), ByRef WS As List(Of WaleSegment), ByRef S3 As List(Of Strut3DD), ByRef NN As List(Of NODE), ByRef DS() As DesignSection, ByRef P3 As Project3D_Deep)
            Dim MYNl As Integer = Math.Min(MyN1, Anch3D.IsActive.GetUpperBound(0))
            If Anch3D.IsActive(MYNl) Then
                Dim BrLne As BracingLine3D = Anch3D.GetBracingLineByTag(Anch3D.ConnectBracingLineTagStart, WP)
                If Not BrLne Is Nothing Then
                    Anch3D.MySupport.FxST(MYNl) = Anch3D.AnchorsLoadOnBracingLine(MYNl, A3, BrLne, NN, WP, WS, S3, DS, P3)
                End If
            End If

        End Sub
        ''' <summary>
        ''' Needs at least three walers. The first pass re-analyzes every active stage of every
        ''' waler at re-entrant corners. If any stage changed, strut and anchor loads are passed
        ''' again and then pushed back into the walers.
        ''' </summary>
        Public Sub AnalyzeReEntrantCornersAllStages(ByRef W As List(Of WaleSegment), ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef WP As List(Of WallPerimeter), ByRef P3 As Project3D_Deep, ByRef OptConsiderWalerEXT As Boolean)
            If W.Count <= 2 Then Exit Sub
            Dim AnyIsChanged, StageIsChanged As Boolean
            StageIsChanged = False

            For i As Integer = 0 To W.Count - 1
                Dim UB As Integer = W(i).IsActive.GetUpperBound(0)
                For k As Integer = 0 To UB
                    If W(i).IsActive(k) Then

                        ' AnyIsChanged is overwritten each time, while StageIsChanged latches True
                        ' once any call reports a change.
                        AnyIsChanged = AnalyzeReEntrantCorners(W(i), i, W, k, NN, NV, WP, P3, OptConsiderWalerEXT)
                        If AnyIsChanged Then
                            StageIsChanged = True
                        End If
                    End If
                Next
            Next

            If StageIsChanged Then
                ' Loads are refreshed from struts and anchors before the passback, because the
                ' re-analysis may have changed them.
                PassStrutAnchorLoads(P3.Struts3D, P3.Anchors3D, UseMaximumAxialLoadsForWalers)
                For i As Integer = 0 To W.Count - 1
                    Dim UB As Integer = W(i).IsActive.GetUpperBound(0)
                    For k As Integer = 0 To UB
                        If W(i).IsActive(k) Then

                            AnyIsChanged = AnalyzeReEntrantCornersPassbackAxialLoadsToWalers(W(i), i, W, k, NN, NV, WP, P3)

                        End If
                    Next
                Next


            End If

        End Sub


        ''' <summary>
        ''' Handles the ends of a waler that brace to another waler or take load from a previous
        ''' waler. If both ends connect to walers (index ≥ 0) and neither is loaded from a previous
        ''' one, it returns False at once. Otherwise each qualifying end adds its matching waler,
        ''' corner count and side (False for end, True for start) to parallel lists, which
        ''' ReAnalyzeEntrantWale consumes.
        ''' </summary>
        Public Function AnalyzeReEntrantCorners(ByRef WSEG As WaleSegment, ByRef WSEG_Index As Integer, ByRef W As List(Of WaleSegment), ByRef MyN1 As Integer, ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef WP As List(Of WallPerimeter), ByRef P3 As Project3D_Deep, ByRef OptConsiderWalerExt As Boolean) As Boolean
            Dim AnyIsChanged As Boolean = False
            If WSEG.EndConnectionIsLoadedFromPreviousWaler = False And WSEG.StartConnectionIsLoadedFromPreviousWaler = False Then
                If WSEG.EndWalerIndex >= 0 And WSEG.StartWalerIndex >= 0 Then Return False
            End If
            Dim iWL_list As New List(Of Integer)
            Dim EndStartStatus As New List(Of Boolean) 'True start, false index
            Dim OppositeEndStartStatus As New List(Of Boolean) 'True start, false index
            Dim MaxNumberOfReEntrantCorners As New List(Of Integer)
            ' Filled by FindMatchingWaleIndex as an output describing how the matched walers meet.
            Dim IsEndToStrartReEntrant As Boolean

            If WSEG.EndWalerIndex = WaleSegment.WalerConstants.BRACE_TO_WALE Or WSEG.EndConnectionIsLoadedFromPreviousWaler Then
                Dim LoadWL As Integer = WSEG.FindMatchingWaleIndex(False, W, False, NN, NV, WP, IsEndToStrartReEntrant, MyN1)
                ' When the end is extended to a waler whose tag is no longer in the list, the end
                ' is dropped by forcing LoadWL to -1.
                If WSEG.ExtendWalerEndType > 0 Then
                    Dim ExtWale As WaleSegment = WaleSegment.ReturnFromTag(W, WSEG.ExtendEndToWalerTag)
                    If ExtWale Is Nothing Then LoadWL = -1
                End If
                If LoadWL >= 0 Then
                    Dim NMB As Integer
                    ' A loaded-from-previous end qualifies even if the geometry forms no
                    ' re-entrant corner; NMB then holds whatever the geometry test wrote.
                    If WSEG.WallSegmentFormsReentrantCorner(W, False, W(LoadWL), NN, NV, WP, P3, NMB) Or WSEG.EndConnectionIsLoadedFromPreviousWaler Then
                        iWL_list.Add(LoadWL)
                        EndStartStatus.Add(IsEndToStrartReEntrant)
                        OppositeEndStartStatus.Add(False)
                        MaxNumberOfReEntrantCorners.Add(NMB)
                    End If
                End If

            End If
            If WSEG.StartWalerIndex = WaleSegment.WalerConstants.BRACE_TO_WALE Or WSEG.StartConnectionIsLoadedFromPreviousWaler Then
                Dim LoadWL As Integer = WSEG.FindMatchingWaleIndex(False, W, True, NN, NV, WP, IsEndToStrartReEntrant, MyN1)
                If WSEG.ExtendWalerStartType > 0 Then
                    Dim ExtWale As WaleSegment = WaleSegment.ReturnFromTag(W, WSEG.ExtendStartToWalerTag)
                    If ExtWale Is Nothing Then LoadWL = -1
                End If
                If LoadWL >= 0 Then
                    Dim NMB As Integer
                    If WSEG.WallSegmentFormsReentrantCorner(W, False, W(LoadWL), NN, NV, WP, P3, NMB) Or WSEG.StartConnectionIsLoadedFromPreviousWaler Then
                        iWL_list.Add(LoadWL)
                        EndStartStatus.Add(IsEndToStrartReEntrant)
                        OppositeEndStartStatus.Add(True)
                        MaxNumberOfReEntrantCorners.Add(NMB)
                    End If
                End If
            End If
            ' The lists stay parallel: each index in iWL_list lines up with its count and side at
            ' the same position.
            If MaxNumberOfReEntrantCorners.Count > 0 Then
                WSEG.ReAnalyzeEntrantWale(MyN1, WSEG_Index, W, iWL_list, MaxNumberOfReEntrantCorners, OppositeEndStartStatus, P3, OptConsiderWalerExt)
                Return True
            Else
                Return False
            End If

        End Function
        ''' <summary>
        ''' The passback counterpart of AnalyzeReEntrantCorners with stricter rules. Only ends
        ''' marked BRACE_TO_WALE qualify, the geometry must form a re-entrant corner, and the
        ''' extension tags are not checked. Matches go to
        ''' RedistributeAxialLoadFromMatchingStrutAtEdge.
        ''' </summary>
        Public Function AnalyzeReEntrantCornersPassbackAxialLoadsToWalers(ByRef WSEG As WaleSegment, ByRef WSEG_Index As Integer, ByRef W As List(Of WaleSegment), ByRef MyN1 As Integer, ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef WP As List(Of WallPerimeter), ByRef P3 As Project3D_Deep) As Boolean
            Dim AnyIsChanged As Boolean = False
            If WSEG.EndWalerIndex >= 0 And WSEG.StartWalerIndex >= 0 Then
                Return False
            End If
            Dim iWL_list As New List(Of Integer)
            Dim EndStartStatus As New List(Of Boolean) 'True start, false index
            Dim OppositeEndStartStatus As New List(Of Boolean) 'True start, false index
            Dim MaxNumberOfReEntrantCorners As New List(Of Integer)
            Dim IsEndToStrartReEntrant As Boolean

            If WSEG.EndWalerIndex = WaleSegment.WalerConstants.BRACE_TO_WALE Then
                Dim LoadWL As Integer = WSEG.FindMatchingWaleIndex(False, W, False, NN, NV, WP, IsEndToStrartReEntrant, MyN1)

                If LoadWL >= 0 Then
                    Dim NMB As Integer
                    If WSEG.WallSegmentFormsReentrantCorner(W, False, W(LoadWL), NN, NV, WP, P3, NMB) Then

                        iWL_list.Add(LoadWL)
                        EndStartStatus.Add(IsEndToStrartReEntrant)
                        OppositeEndStartStatus.Add(False)
                        MaxNumberOfReEntrantCorners.Add(NMB)
                    End If
                End If

            End If
            If WSEG.StartWalerIndex = WaleSegment.WalerConstants.BRACE_TO_WALE Then
                Dim LoadWL As Integer = WSEG.FindMatchingWaleIndex(False, W, True, NN, NV, WP, IsEndToStrartReEntrant, MyN1)
                If LoadWL >= 0 Then
                    Dim NMB As Integer
                    If WSEG.WallSegmentFormsReentrantCorner(W, False, W(LoadWL), NN, NV, WP, P3, NMB) Then

                        iWL_list.Add(LoadWL)
                        EndStartStatus.Add(IsEndToStrartReEntrant)
                        OppositeEndStartStatus.Add(True)
                        MaxNumberOfReEntrantCorners.Add(NMB)
                    End If
                End If
            End If
            If MaxNumberOfReEntrantCorners.Count > 0 Then
                WSEG.RedistributeAxialLoadFromMatchingStrutAtEdge(MyN1, WSEG_Index, W, iWL_list, MaxNumberOfReEntrantCorners, OppositeEndStartStatus, P3, False)
                Return True
            Else
                Return False
            End If

        End Function

        ''' <summary>
        ''' Does nothing for a missing list or a single waler. Otherwise it runs redistribution for
        ''' every stage up to the highest upper bound among the walers.
        ''' </summary>
        Public Sub RedistributeAxialUnbalancedLoadAllStages(ByRef W As List(Of WaleSegment), ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef WP As List(Of WallPerimeter), optConsiderWalerEXT As Boolean)
            If W Is Nothing Then Exit Sub
            If W.Count <= 1 Then Exit Sub
            Dim nst As Integer
            For i As Integer = 0 To W.Count - 1
                nst = Math.Max(nst, W(i).IsActive.GetUpperBound(0))
            Next
            For MyN As Integer = 0 To nst
                RedistributeAxialUnbalancedLoad(MyN, W, NN, NV, WP, optConsiderWalerEXT)
            Next
        End Sub
        ''' <summary>
        ''' Splits the walers active at this stage into connected groups and redistributes each
        ''' group of two or more once. It always takes the first pending waler; a group's members,
        ''' and the current waler even when alone, are removed, so the loop ends. For example, if
        ''' pending {0,1,2,3} and the group for 0 is {0,1,2}, then 3 is processed next.
        ''' </summary>
        Public Sub RedistributeAxialUnbalancedLoad(ByRef MyN1 As Integer, ByRef W As List(Of WaleSegment), ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef WP As List(Of WallPerimeter), ByVal OptConsiderWalerEXT As Boolean)
            Dim liw As New List(Of Integer)
            liw = WaleSegment.ListOfActiveWales(W, MyN1)
            If liw Is Nothing Then Exit Sub
            If liw.Count <= 1 Then Exit Sub
            Dim i As Integer = 0
            Do While liw.Count > 0
                Dim CNWs As New List(Of Integer)
                Dim tInd As Integer = liw.Item(i)
                CNWs = W(liw.Item(i)).ListOfConnectedWales(liw.Item(i), W, MyN1, True)
                If Not CNWs Is Nothing Then
                    If CNWs.Count > 1 Then
                        RedistributeUnbalancedAxialLoadsOnConnectedWalers(CNWs, MyN1, W, NN, NV, WP, OptConsiderWalerEXT)
                        For k As Integer = 0 To CNWs.Count - 1
                            liw.Remove(CNWs(k))
                        Next
                    End If
                End If
                ' Removing tInd separately ensures progress even when the connected list is
                ' missing or holds a single waler.
                liw.Remove(tInd)
            Loop
        End Sub
        ''' <summary>
        ''' Redistributes unbalanced axial load within one connected group. Each waler's peak edge
        ''' force and its end are recorded and sorted from largest to smallest. Starting from the
        ''' largest, the chain of walers connected from that end is found, and load is passed along
        ''' it; the start waler and the chain are then dropped, and the next largest remaining entry
        ''' starts a chain.
        ''' </summary>
        Public Sub RedistributeUnbalancedAxialLoadsOnConnectedWalers(ByRef iW1 As List(Of Integer), ByRef MyN1 As Integer, ByRef W As List(Of WaleSegment), ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef WP As List(Of WallPerimeter), ByVal OptConsiderWalerEXT As Boolean)
            '1.  FIND highest force 
            Dim iWL As New List(Of Integer)
            iWL.AddRange(iW1)
            Dim NB As Integer = iW1.Count - 1
            Dim WLPATHS As New List(Of WaleLoadAxialPathPT)
            For i As Integer = 0 To NB
                Dim WLP As New WaleLoadAxialPathPT
                WLP.iW = iW1(i)
                WLP.Pmax = W(iW1(i)).ReturnMaxAxialEdgeForce(MyN1)
                WLP.LookFromStartB = W(iW1(i)).MaxAxialEdgeForceIsOnStart(MyN1)
                WLPATHS.Add(WLP)
            Next
            Dim Plast As Double = 0


            ' Swap sort into descending Pmax. For example, [5, 12, 8]: at i=0, 5<12 swaps to [12,
            ' 5, 8]; at i=1, 5<8 swaps to [12, 8, 5].
            For i As Integer = 0 To NB - 1
                For k As Integer = i + 1 To NB
                    If WLPATHS(i).Pmax < WLPATHS(k).Pmax Then
                        WLPATHS(i).SwitchValuesWith(WLPATHS(k))
                    End If
                Next
            Next

            Dim MyWL As New WaleSegment(False, Nothing)
            Dim Index As Integer = 0
            ' Index stays 0, so each round starts from the largest remaining force, and each round
            ' removes at least its start entry.
            Do While WLPATHS.Count > 0
                Dim CNWs As New List(Of Integer)
                ' 81 degrees in radians
                CNWs = MyWL.ListOfConnectedWalesFrom(WLPATHS(Index).iW, WLPATHS(Index).LookFromStartB, W, MyN1, 1.413716694115407, NN, NV, WP, OptConsiderWalerEXT)
                If CNWs.Count < 1 Then
                    RemoveWaleLoadAxialPathPTfromList(WLPATHS(Index).iW, WLPATHS)

                Else
                    Dim CurrWL As Integer = WLPATHS(Index).iW
                    Dim tInd As Integer
                    For i As Integer = 0 To CNWs.Count - 1
                        ' Load travels hop by hop: from the start waler to the first listed waler,
                        ' then from that one to the next, in the order the chain was returned.
                        W(CurrWL).PassWalerAxialLoadToAdjacentWaler(W, W(CNWs(i)), MyN1, NN, NV, WP, OptConsiderWalerEXT, True)
                        CurrWL = CNWs(i)
                    Next
                    ' A waler already on a chain is not used as a start again at this stage.
                    RemoveWaleLoadAxialPathPTfromList(WLPATHS(Index).iW, WLPATHS)

                    For i As Integer = 0 To CNWs.Count - 1
                        tInd = CNWs(i)
                        RemoveWaleLoadAxialPathPTfromList(tInd, WLPATHS)

                    Next
                    If WLPATHS.Count = 0 Then Exit Sub
                    Index = 0
                End If

            Loop

        End Sub

        ''' <summary>
        ''' Removes every entry with this waler index. Walking backwards keeps RemoveAt from
        ''' skipping the entry that moves into a freed slot.
        ''' </summary>
        Private Sub RemoveWaleLoadAxialPathPTfromList(ByRef iWL As Integer, ByRef PT As List(Of WaleLoadAxialPathPT))

            If PT.Count = 0 Then Exit Sub
            For i1 As Integer = PT.Count - 1 To 0 Step -1

                If PT(i1).iW = iWL Then
                    PT.RemoveAt(i1)
                    If PT.Count = 0 Then Exit Sub
                End If
            Next


        End Sub

        ''' <summary>
        ''' Picks sections for each strut that frames into a waler at its first end, with
        ''' auto-select on. Each strut uses its waler's design section, and an exception on one
        ''' strut is swallowed so the rest still run.
        ''' </summary>
        Public Sub OptimizeStrutsFromExistingSections(ByRef S3 As List(Of Strut3DD), ByRef W3 As List(Of WaleSegment), ByVal DS() As DesignSection, ByRef WP As List(Of WallPerimeter), ByRef P3 As Project3D_Deep)
            If S3 Is Nothing Then Exit Sub
            Dim DSInd As Integer = 0
            For i As Integer = 0 To S3.Count - 1
                DSInd = 0
                If S3(i).UseWaleN1 Then
                    DSInd = WP(W3(S3(i).WL1_Index).WP_Index).DS_Index
                    Try

                        S3(i).OptimizeFromAvailableSectionList(P3.Struts, i, DS(DSInd), True, EnableSteelConnections, P3)
                    Catch ex As Exception

                    End Try
                End If

            Next
        End Sub
        ''' <summary>
        ''' Single-strut form: exceptions propagate, and a strut without a first waler is left
        ''' unchanged.
        ''' </summary>
        Public Sub OptimizeStrutFromExistingSections(ByRef S3 As Strut3DD, ByRef W3 As List(Of WaleSegment), ByVal DS() As DesignSection, ByRef WP As List(Of WallPerimeter), ByRef MyIndx As Integer, ByRef P3 As Project3D_Deep, Optional AutoSelectB As Boolean = True)

            Dim DSInd As Integer = 0

            If S3.UseWaleN1 Then
                DSInd = WP(W3(S3.WL1_Index).WP_Index).DS_Index
                S3.OptimizeFromAvailableSectionList(P3.Struts, MyIndx, DS(DSInd), AutoSelectB, EnableSteelConnections, P3)
            End If

        End Sub


        ''' <summary>
        ''' Walers get the full design-section array rather than one section.
        ''' </summary>
        Public Sub OptimizeWalerFromExistingSections(ByRef W3 As WaleSegment, ByRef MyIndx As Integer, AutoSelectB As Boolean, ByRef P3 As Project3D_Deep)
            W3.OptimizeFromAvailableSectionList(P3.WaleSections, MyIndx, P3.DesignSections, AutoSelectB, P3)
        End Sub

        ''' <summary>
        ''' One candidate start for an axial load path: the waler index, its peak edge force and
        ''' whether that peak is at the start end.
        ''' </summary>
        Public Class WaleLoadAxialPathPT
            Public Pmax As Double
            Public LookFromStartB As Boolean
            Public iW As Integer
            Public Sub CopyTo(ByRef W2 As WaleLoadAxialPathPT)
                W2.Pmax = Pmax
                W2.LookFromStartB = LookFromStartB
                W2.iW = iW
            End Sub
            ''' <summary>
            ''' Exchanges field values through a temporary copy, so the list keeps its objects while
            ''' their contents swap. The sort above relies on this.
            ''' </summary>
            Public Sub SwitchValuesWith(ByRef W2 As WaleLoadAxialPathPT)
                Dim WTMP As New WaleLoadAxialPathPT
                CopyTo(WTMP)
                W2.CopyTo(Me)
                WTMP.CopyTo(W2)
            End Sub
        End Class

        ''' <summary>
        ''' Builds sorted distances along the strut from its start to where it is braced. Lx
        ''' collects points from other active struts framing into it (6-DOF ends; the end of
        ''' vertical-vertical struts), and Ly collects horizontal-start struts and bracing lines.
        ''' Both lists are replaced, always begin at 0 and end at the full length.
        ''' </summary>
        Public Shared Sub SetUnbracedLengthsForStrut3D(ByRef s As Strut3DD, ByRef P3 As Project3D_Deep, ByRef Indx As Integer, ByRef MyN As Integer, ByRef Lx As List(Of Double), ByRef Ly As List(Of Double))
            Dim LXtmp As Double
            ' The caller's lists are replaced, not appended to, because both parameters are ByRef.
            Lx = New List(Of Double)
            Ly = New List(Of Double)
            ' MaxLen is the strut's true length and the closing entry of both lists; plan
            ' distances are scaled to it below.
            Dim MaxLen As Double = s.Return_Length(P3)
            Dim N1 As NODE = s.getStartNodeFEM(P3)
            Dim N2 As NODE = s.getEndNodeFEM(P3)
            Dim YLTMP As Double
            For i As Integer = 0 To P3.Struts3D.Count - 1
                If Not i = Indx Then
                    If P3.Struts3D(i).ReturnIsActive(MyN) Then
                        Dim scon As Strut3DD = P3.Struts3D(i)
                        Select Case scon.GENERALTYPE
                            Case StrutTypes.General6DOF


                                ' The offset is measured from the start or end of this strut
                                ' according to the connecting strut's flag; the helper converts it
                                ' to a distance from the start.
                                If scon.StartConnectionItemTag = s.Tag Then
                                    LXtmp = s.ReturnDistanceFromStartLength(scon.OFFset1, scon.OffsetStartFromEnd, P3)
                                    Lx.Add(LXtmp)
                                End If
                                If scon.EndConnectionItemTag = s.Tag Then
                                    LXtmp = s.ReturnDistanceFromStartLength(scon.OFFset2, scon.OffsetFromEnd, P3)
                                    Lx.Add(LXtmp)
                                End If
                            Case StrutTypes.END1VERT_END2VERT
                                If scon.EndConnectionItemTag = s.Tag Then
                                    LXtmp = s.ReturnDistanceFromStartLength(scon.OFFset2, scon.OffsetFromEnd, P3)
                                    Lx.Add(LXtmp)
                                End If

                            Case StrutTypes.END1HORZ_END2VERT
                                If scon.StartConnectionItemTag = s.Tag Then
                                    YLTMP = s.ReturnDistanceFromStartLength(scon.OFFset1, scon.OffsetStartFromEnd, P3)
                                    Ly.Add(YLTMP)
                                End If
                        End Select
                    End If
                End If
            Next

            For Each MyConn As ElementConnector In s.MyConnect
                ' First source of bracing lines: connectors on the strut itself that point to an
                ' active bracing-line support element.
                If MyConn.ConnectedItemType = DrawType.SUPPORT_ELEMENT Then
                    Dim T As SupportElement = SupportElementGroup.ReturnSupportElementFromTag(P3.SupportElementGroups, MyConn.ConnectionItemTag)
                    If Not T Is Nothing Then
                        If T.Type = SupportElement.SupportType.BRACING_LINE Then
                            If T.IsActive(MyN) Then
                                Dim NL As New NODE(False)
                                If FindProjectionPointToLine(N1, N2, T.StartNode, NL) Then
                                    Dim L1 As Double = Node_DistancePlan(N1, N2)
                                    Dim L2 As Double = Node_DistancePlan(N1, NL)
                                    ' Converts a plan distance to one along the strut. For
                                    ' example, plan length 10, true length 10.5 and projection at
                                    ' 4 give 4 × 10.5 / 10 = 4.2.
                                    Dim Ly1 As Double = L2 * MaxLen / L1
                                    Ly.Add(Ly1)
                                End If


                            End If
                        End If
                    End If
                End If
            Next
            ' Second source: bracing lines whose own connection lists name this strut, as found by
            ' IsConnectedToIndex.
            For Each Seg As SupportElementGroup In P3.SupportElementGroups
                For Each T As SupportElement In Seg.Items
                    If T.IsActive(MyN) Then
                        If T.Type = SupportElement.SupportType.BRACING_LINE Then
                            Dim ValIndex As Integer = ElementConnector.IsConnectedToIndex(T.MyConnections, s.Tag, DrawType.STRUT3D)
                            If Not ValIndex < 0 Then
                                Dim NL As New NODE(False)
                                If FindProjectionPointToLine(N1, N2, T.StartNode, NL) Then
                                    Dim L1 As Double = Node_DistancePlan(N1, N2)
                                    Dim L2 As Double = Node_DistancePlan(N1, NL)
                                    Dim Ly1 As Double = L2 * MaxLen / L1
                                    Ly.Add(Ly1)
                                End If
                            End If
                        End If


                    End If
                Next
            Next

            ' After sorting, the ends are added only if missing, so consecutive entries bound each
            ' unbraced span. For example, Lx {7.5, 3} with MaxLen 12 becomes {0, 3, 7.5, 12}.
            Lx.Sort()

            Ly.Sort()
            If Not Lx.Contains(0) Then Lx.Insert(0, 0)
            If Not Ly.Contains(0) Then Ly.Insert(0, 0)
            If Not Lx.Contains(MaxLen) Then Lx.Add(MaxLen)
            If Not Ly.Contains(MaxLen) Then Ly.Add(MaxLen)
        End Sub

    End Class
End Module
End Namespace
