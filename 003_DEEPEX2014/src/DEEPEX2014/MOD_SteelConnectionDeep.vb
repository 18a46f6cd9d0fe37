' Checks and sizes the welded joint where a strut meets a waler, or where one waler meets another,
' for every construction stage of a 3D deep excavation model. PerformCalculationsForAllStages
' resolves both members by tag. For each stage where both are active, it builds a SteelConnection
' and a BeamLoad from the frame results, runs SteelConnectionCalculator, stores one
' SteelConnectionDeepResults per stage in CI.RES and folds the maxima into the instance.
' OptimizeConnection reads those stored results to pick governing stages, sets weld sizes, re-runs
' one stage to size stiffeners, sizes stub connector welds, then recalculates every stage so the
' instance summary matches the new sizes. The three minimum weld sizes are shared static settings
' that are written to and read from XML.
Imports DEEPEX2014
Imports DEEPEX2014.MODprojectInfo

Namespace DEEPEX2014
Public Module MOD_SteelConnectionDeep


    ''' <summary>
    ''' Stateless apart from the three shared minimum weld sizes; every routine takes the connection
    ''' instance and the project and writes its results back into the instance.
    ''' </summary>
    Public Class SteelConnectionDeepCalculator

        ''' <summary>
        ''' Floor for strut weld sizes picked by both optimizers. It stays in inches and is
        ''' converted with ConvLD / 12 where it is used.
        ''' </summary>
        Public Shared MinStrutWeldSizeInches As Double = 0.1875 '3/16 inches, a.k.a fillet weld
        ''' <summary>
        ''' Lower end of the candidate range scanned by OptimizeStubConnectorWeld, which works in
        ''' inches whatever the project unit system.
        ''' </summary>
        Public Shared MinConnectorWeldSizeInches As Double = 0.25 '1/4 inches, a.k.a fillet weld
        ''' <summary>
        ''' Kept in inches and persisted with the other two minimum sizes.
        ''' </summary>
        Public Shared MinBasePlateWeldSizeInches As Double = 0.1875 '3/16 inches, a.k.a fillet weld

        '========================================
        '================= XML ==================
        '========================================

        Public Shared Sub SaveToXML(ByRef w As Xml.XmlWriter, ByRef ID As String)
            ' The child element names written here are the ones ReadXML matches by LocalName, so
            ' renaming one side breaks loading of that value.
            With w
                .WriteStartElement("SteelConnectionDeepOptimization")
                .WriteAttributeString("ID", ID)
                .WriteElementString("MinStrutWeldSizeInches", MinStrutWeldSizeInches)
                .WriteElementString("MinConnectorWeldSizeInches", MinConnectorWeldSizeInches)
                .WriteElementString("MinBasePlateWeldSizeInches", MinBasePlateWeldSizeInches)
                .WriteEndElement()
            End With
        End Sub

        ''' <summary>
        ''' Expects the child nodes of the SteelConnectionDeepOptimization element. Unknown names
        ''' are ignored, a value whose node is absent keeps its current setting, and text that still
        ''' fails to parse after the comma swap throws, leaving earlier fields already updated.
        ''' </summary>
        Public Shared Sub ReadXML(ByRef wl As Xml.XmlNodeList)
            For Each w As Xml.XmlNode In wl
                Select Case w.LocalName
                    Case "MinStrutWeldSizeInches"
                        ' InnerText may carry either a comma or a point as the decimal separator,
                        ' depending on the culture used when SaveToXML turned the Double into text.
                        MinStrutWeldSizeInches = Double.Parse(w.InnerText.Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture)
                    Case "MinConnectorWeldSizeInches"
                        MinConnectorWeldSizeInches = Double.Parse(w.InnerText.Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture)
                    Case "MinBasePlateWeldSizeInches"
                        MinBasePlateWeldSizeInches = Double.Parse(w.InnerText.Replace(",", "."), System.Globalization.CultureInfo.InvariantCulture)
                End Select
            Next
        End Sub

        '=============================================================================================================
        '================================ Main caclulations =======================================
        '=============================================================================================================

        Public Overloads Shared Sub PerformCalculationsForAllStages(ByRef P3 As Project3D_Deep)
            ' Global switch: when off, no connection is recalculated and each CI.RES keeps
            ' whatever it held before.
            If EnableSteelConnections = False Then Exit Sub
            For Each CI As SteelConnectionInstance In P3.SteelConnections
                PerformCalculationsForAllStages(CI, P3)
            Next
        End Sub

        ''' <summary>
        ''' STRUT_TAG_TYPE says where STRUT_TAG points: 0 means P3.Struts3D, 1 means
        ''' P3.WaleSegments. Any other value does nothing and leaves CI.RES as it was. This overload
        ''' does not look at EnableSteelConnections.
        ''' </summary>
        Public Overloads Shared Sub PerformCalculationsForAllStages(ByRef CI As SteelConnectionInstance, ByRef P3 As Project3D_Deep)
            Select Case CI.STRUT_TAG_TYPE
                Case 0 '<----- Strut To Walers
                    PerformCalculationsForAllStagesStrut(CI, P3)
                Case 1 '<----- Waler To Waler
                    PerformCalculationsForAllStagesWaler(CI, P3)
            End Select
        End Sub

        ''' <summary>
        ''' Rebuilds CI.RES and the instance-level maxima for a strut-to-waler joint. Everything is
        ''' reset before the members are looked up, so an unresolved tag leaves an empty result list
        ''' and zeroed maxima rather than stale ones.
        ''' </summary>
        Public Overloads Shared Sub PerformCalculationsForAllStagesStrut(ByRef CI As SteelConnectionInstance, ByRef P3 As Project3D_Deep)
            '================================================================================================================================
            '============== initialize ======================================================================================================
            '================================================================================================================================
            CI.RES.Clear()
            CI.StiffenersRequired = False
            CI.WeldStressMax = 0.0
            CI.StiffenersOK = True
            CI.StiffenerCheckMax = 0.0
            CI.WeldStressRatioMax = 0.0
            CI.BaseWeldRatioMax = 0.0
            CI.ConnectorWeldStressCheckMax = 0.0
            CI.ConnectorAxialShearStressCheckMax = 0.0
            CI.ConnectorAxialMemberStressCheckMax = 0.0
            ' Routine checks use mode 3; OptimizeConnectionStrutToWaler re-runs a single stage
            ' with mode 2 when it sizes stiffeners.
            Dim StiffenerDesignMode As Integer = 3 '< --- set stiffener design mode to 3 (Use program)

            Dim W As WaleSegment = WaleSegment.ReturnFromTag(P3.WaleSegments, CI.WALER_TAG)
            Dim S3 As Strut3DD = Strut3DD.ReturnFromTag(P3.Struts3D, CI.STRUT_TAG)
            ' If either tag no longer resolves, the method stops here with CI.RES empty.
            If W Is Nothing Then Exit Sub
            If S3 Is Nothing Then Exit Sub

            Dim NsegW As Integer = W.MyWaler.RES.GetUpperBound(0)
            Dim NsegS As Integer = S3.IsActive.GetUpperBound(0)
            ' Stage loop bound is the smaller of the waler result upper bound and the strut
            ' activity upper bound, so each index exists in both arrays. For example, bounds 5 and
            ' 3 give stages 0 to 3.
            Dim Nsegments As Integer = Math.Min(NsegW, NsegS)
            Dim IsAtStart As Boolean = True
            ' A strut of general type Waler with UseWaleN2 spans between two walers. When this
            ' connection's waler is the second one (WL2_Index), the joint is at the strut's end
            ' side, which later selects FxEND and the end bearing plate.
            If S3.GENERALTYPE = Strut3DD.enumGeneralType.Waler Then
                If S3.UseWaleN2 Then
                    If CI.WALER_TAG = P3.WaleSegments(S3.WL2_Index).Tag Then IsAtStart = False
                End If
            End If
            'load seperate segments
            Dim iWp As Integer = P3.WallPerimeters(0).DS_Index
            ' The first wall perimeter's design section supplies the factor of safety and the
            ' steel code for every stage. Its index is clamped into the DesignSections range, so a
            ' too-large index uses the last section and a negative one uses the first.
            iWp = Math.Max(Math.Min(iWp, P3.DesignSections.GetUpperBound(0)), 0)
            Dim DS As DesignSection = P3.DesignSections(iWp)

            ' Defaults to code index 4. Once any stage finds a service-level steel code it
            ' switches to 3, and it is not switched back for later stages in the loop.
            Dim SelectedCode As Integer = 4
            ' A connector beam yield strength of zero is filled from the strut material: the
            ' standard strut's steel, the hydraulic strut's FySteel, or the first steel entry for
            ' other section types. An exception during the lookup is caught and Fy stays zero.
            If CI.ConnectorBeam.Fy = 0.0 Then
                Try
                    Select Case S3.StrutSectionType
                        Case 0
                            CI.ConnectorBeam.Fy = P3.Steel(P3.Struts(S3.SP_Index).SteelMatIndex).Ft(0)
                        Case 1
                            CI.ConnectorBeam.Fy = P3.HydraulicStruts(S3.SP_Index).FySteel
                        Case Else
                            CI.ConnectorBeam.Fy = P3.Steel(0).Ft(0)
                    End Select
                Catch ex As Exception
                End Try
            End If
            ' Inactive stages add nothing, so CI.RES can have gaps. Consumers therefore find
            ' entries through ReturnBasedOnStageNumber rather than by list position.
            For istage = 0 To Nsegments
                If W.IsActive(istage) And S3.IsActive(istage) = True Then
                    Dim SCRES As New SteelConnectionDeepResults
                    SCRES.Stage = istage
                    Dim FS As Double = W.GetFS_Structural(istage, DS)
                    ' With a service-level code the loads go in unfactored (FS = 1) and code index
                    ' 3 is used.
                    If SteelCodes(DS.MySteelCode).IsService = True Then
                        FS = 1.0
                        SelectedCode = 3
                    End If
                    ' A fresh SCRES per stage keeps each stage's results separate; the calculator
                    ' fills SCRES.RES from this stage's frame forces.
                    PerformCalculationsForStage(istage, CI, W, S3, IsAtStart, SCRES, P3.NODES, P3.NODES_VAR, P3.WallPerimeters, FS, StiffenerDesignMode, SelectedCode, P3)

                    '========Update strut welds if needed
                    If CI.StrutWelds.Count = 1 Then
                        ' A single corner weld takes the length the calculator found. Because
                        ' welds are read from CI at the start of each stage, later stages use this
                        ' updated length.
                        If CI.StrutWelds(0).Type = Weld.enumType.CornerWeld Then CI.StrutWelds(0).L = SCRES.RES.WeldsLength
                    End If

                    CI.RES.Add(SCRES)
                    ' StiffenersRequired latches to True on the first stage that needs stiffeners
                    ' and is not cleared later in the loop.
                    If SCRES.RES.StiffSummary.StiffenersRequired = SteelConnectionResults.enumTrueFalseOrNA.True Then CI.StiffenersRequired = True
                    ' Every maximum starts at zero, so a connection with no active stages reports
                    ' zeros throughout.
                    CI.WeldStressMax = Math.Max(CI.WeldStressMax, SCRES.RES.WeldsStressMax) 'keep max weld resistance required
                    CI.WeldStressRatioMax = Math.Max(CI.WeldStressRatioMax, SCRES.RES.WeldsStressRatio)
                    CI.BaseWeldRatioMax = Math.Max(CI.BaseWeldRatioMax, SCRES.RES.BasePlateRes.WeldStressRatio)
                    CI.StiffenerCheckMax = Math.Max(CI.StiffenerCheckMax, SCRES.RES.StiffStageSummary.StressCheck)
                    CI.ConnectorWeldStressCheckMax = Math.Max(CI.ConnectorWeldStressCheckMax, SCRES.RES.Stub_WeldResistanceStressCheck)
                    CI.ConnectorAxialShearStressCheckMax = Math.Max(CI.ConnectorAxialShearStressCheckMax, SCRES.RES.Stub_AxialShearStrengthCheck)
                    CI.ConnectorAxialMemberStressCheckMax = Math.Max(CI.ConnectorAxialMemberStressCheckMax, SCRES.RES.Stub_AxialMemberStressCheck)

                    ' StiffenersOK only drops on a stage whose stiffeners fail once some stage,
                    ' this one or an earlier one, has required stiffeners. A failing stage seen
                    ' before any requirement is not counted.
                    If CI.StiffenersRequired = True Then
                        If SCRES.RES.StiffSummary.OK = False Then
                            CI.StiffenersOK = False
                        End If
                    End If

                End If
            Next

        End Sub

        ''' <summary>
        ''' Waler-to-waler counterpart of PerformCalculationsForAllStagesStrut. The second member is
        ''' another wale segment looked up in P3.WaleSegments, no connector beam strength is filled
        ''' in, and only the weld, weld-ratio and stiffener maxima are gathered per stage.
        ''' </summary>
        Public Overloads Shared Sub PerformCalculationsForAllStagesWaler(ByRef CI As SteelConnectionInstance, ByRef P3 As Project3D_Deep)
            '================================================================================================================================
            '============== initialize ======================================================================================================
            '================================================================================================================================
            CI.RES.Clear()
            CI.StiffenersRequired = False
            CI.WeldStressMax = 0.0
            CI.StiffenersOK = True
            CI.StiffenerCheckMax = 0.0
            CI.WeldStressRatioMax = 0.0
            CI.BaseWeldRatioMax = 0.0
            CI.ConnectorWeldStressCheckMax = 0.0
            CI.ConnectorAxialShearStressCheckMax = 0.0
            Dim StiffenerDesignMode As Integer = 3 '< --- set stiffener design mode to 3 (Use program)

            Dim W As WaleSegment = WaleSegment.ReturnFromTag(P3.WaleSegments, CI.WALER_TAG)
            Dim S3 As WaleSegment = WaleSegment.ReturnFromTag(P3.WaleSegments, CI.STRUT_TAG)
            If W Is Nothing Then Exit Sub
            If S3 Is Nothing Then Exit Sub

            Dim NsegW As Integer = W.MyWaler.RES.GetUpperBound(0)
            Dim NsegS As Integer = S3.IsActive.GetUpperBound(0)
            Dim Nsegments As Integer = Math.Min(NsegW, NsegS)
            Dim IsAtStart As Boolean = True
            ' A match means W meets S3 on its end side in plan, which makes
            ' PerformCalculationsForStageWaler take S3's last-segment forces instead of its first.
            If W.WalesMatchW2PlanNodesOnEnd(S3) Then IsAtStart = False

            'load seperate segments
            Dim iWp As Integer = P3.WallPerimeters(0).DS_Index
            iWp = Math.Max(Math.Min(iWp, P3.DesignSections.GetUpperBound(0)), 0)
            Dim DS As DesignSection = P3.DesignSections(iWp)

            Dim SelectedCode As Integer = 4
            For istage = 0 To Nsegments
                If W.IsActive(istage) And S3.IsActive(istage) = True Then
                    Dim SCRES As New SteelConnectionDeepResults
                    SCRES.Stage = istage
                    Dim FS As Double = W.GetFS_Structural(istage, DS)
                    If SteelCodes(DS.MySteelCode).IsService = True Then
                        FS = 1.0
                        SelectedCode = 3
                    End If
                    ' No corner weld length update follows here, unlike the strut version.
                    PerformCalculationsForStageWaler(istage, CI, W, S3, IsAtStart, SCRES, P3.NODES, P3.NODES_VAR, P3.WallPerimeters, FS, StiffenerDesignMode, SelectedCode, P3)

                    CI.RES.Add(SCRES)
                    If SCRES.RES.StiffSummary.StiffenersRequired = SteelConnectionResults.enumTrueFalseOrNA.True Then CI.StiffenersRequired = True
                    CI.WeldStressMax = Math.Max(CI.WeldStressMax, SCRES.RES.WeldsStressMax) 'keep max weld resistance required
                    CI.WeldStressRatioMax = Math.Max(CI.WeldStressRatioMax, SCRES.RES.WeldsStressRatio)
                    CI.StiffenerCheckMax = Math.Max(CI.StiffenerCheckMax, SCRES.RES.StiffStageSummary.StressCheck)

                    If CI.StiffenersRequired = True Then
                        If SCRES.RES.StiffSummary.OK = False Then
                            CI.StiffenersOK = False
                        End If
                    End If

                End If
            Next

        End Sub

        ''' <summary>
        ''' Joins the messages of each connection in list order into one list.
        ''' </summary>
        Public Shared Function OptimizeAllConnections(ByRef CL As List(Of SteelConnectionInstance), ByRef P3 As Project3D_Deep) As List(Of String)
            Dim SUM As New List(Of String)
            For Each CI As SteelConnectionInstance In CL
                SUM.AddRange(OptimizeConnection(CI, P3))
            Next
            Return SUM
        End Function

        Public Overloads Shared Function OptimizeConnection(ByRef CI As SteelConnectionInstance, ByRef P3 As Project3D_Deep) As List(Of String)
            ' Returns Nothing when connections are disabled and also for an unknown
            ' STRUT_TAG_TYPE, so callers get no messages in either case.
            If EnableSteelConnections = False Then Return Nothing
            Select Case CI.STRUT_TAG_TYPE
                Case 0 '<----- Strut To Walers
                    Return OptimizeConnectionStrutToWaler(CI, P3)
                Case 1 '<----- Waler To Waler
                    Return OptimizeConnectionWalerToWaler(CI, P3)
            End Select
            Return Nothing
        End Function

        ''' <summary>
        ''' Needs stage results to work. If CI.RES is empty they are computed first, but only after
        ''' the 3D frame has been analysed; otherwise a single explanatory message is returned and
        ''' nothing is changed.
        ''' </summary>
        Public Overloads Shared Function OptimizeConnectionStrutToWaler(ByRef CI As SteelConnectionInstance, ByRef P3 As Project3D_Deep) As List(Of String)
            If CI.RES.Count = 0 Then
                If P3.Frame3DisCalculated = True Then
                    PerformCalculationsForAllStagesStrut(CI, P3)
                Else
                    Dim SUM0 As New List(Of String)
                    SUM0.Add("Connection cannot be optimized because 3D frame analysis is not performed")
                    Return SUM0
                End If
            End If


            Dim W As WaleSegment = WaleSegment.ReturnFromTag(P3.WaleSegments, CI.WALER_TAG)
            Dim S3 As Strut3DD = Strut3DD.ReturnFromTag(P3.Struts3D, CI.STRUT_TAG)
            If W Is Nothing Then Return Nothing
            If S3 Is Nothing Then Return Nothing

            Dim NsegW As Integer = W.MyWaler.RES.GetUpperBound(0)
            Dim NsegS As Integer = S3.IsActive.GetUpperBound(0)
            Dim Nsegments As Integer = Math.Min(NsegW, NsegS)


            Dim nodesStrut As New List(Of NODE)
            ' nodeStart is the strut node at this waler: the first node by default, the second
            ' when the waler is the strut's WL2 waler. It is handed to the weld path generator
            ' below.
            nodesStrut = S3.GetStartEndNodes(0, P3.NODES, P3.GeneralInfo, P3.WaleSegments, False, P3, False, False)
            Dim nodeStart As NODE = nodesStrut(0).Clone(False)
            Dim IsAtStart As Boolean = True
            Dim SUM As New List(Of String)
            If S3.GENERALTYPE = Strut3DD.enumGeneralType.Waler Then
                If S3.UseWaleN2 Then
                    If CI.WALER_TAG = P3.WaleSegments(S3.WL2_Index).Tag Then
                        IsAtStart = False
                        nodeStart = nodesStrut(1)
                    End If
                End If
            End If

            'find max weld on strut
            Dim iMyStage As Integer = -1
            ' The governing stage is the active stage with the highest weld stress ratio.
            ' MyPlateN2 only grows on stages that raise the running maximum, so it is the largest
            ' TweldsMin among those stages. For example, ratios 0.4, 0.9 and 0.6 with TweldsMin
            ' 0.20, 0.30 and 0.35 give stage 1 and MyPlateN2 = 0.30. If every ratio is zero,
            ' iMyStage stays -1 and the weld size is left unchanged.
            Dim MaxWeldStudyForStrut As Double = 0.0
            Dim MyPlateN2 As Double = 0.0
            For istage = 0 To Nsegments
                If W.IsActive(istage) And S3.IsActive(istage) = True Then
                    Dim res As SteelConnectionDeepResults =
                        SteelConnectionDeepResults.ReturnBasedOnStageNumber(CI.RES, istage)
                    If res IsNot Nothing Then
                        If res.RES.WeldsStressRatio > MaxWeldStudyForStrut Then
                            iMyStage = istage
                            MaxWeldStudyForStrut = res.RES.WeldsStressRatio
                            MyPlateN2 = Math.Max(MyPlateN2, res.RES.TweldsMin)
                        End If
                    End If
                End If
            Next
            If iMyStage >= 0 Then
                ' The inch minimum is scaled by ConvLD / 12 and rounded one place finer than the
                ' display rounding. For example, ConvLD = 12 and RoundDX = 2 give
                ' Math.Round(0.1875, 3) = 0.188.
                Dim TmRef As Double = Math.Round(MinStrutWeldSizeInches * P3.GeneralInfo.ConvLD / 12.0, P3.GeneralInfo.RoundDX + 1)
                Dim t1 As Double = ReturnRoundedWeldSize(MyPlateN2, P3.GeneralInfo)
                ' The required thickness is rounded up to a 1/16 step but never drops below TmRef.
                ' For example, a required 0.21 rounds up to 0.25, which beats 0.188 and is kept.
                Dim t2 As Double = Math.Max(t1, TmRef)
                CI.BaseWeld = t2

                'determine connection welds based on strut
                For Each MW As Weld In CI.StrutWelds
                    ' All strut welds get the same size, and the drawing paths are rebuilt
                    ' afterward so the drawn geometry matches it.
                    MW.t = CI.BaseWeld
                Next
                SteelConnectionGenerator.SetWeldDrawingPathsPlanFull(CI, S3, W, IsAtStart, P3.GeneralInfo, P3.NODES, P3.NODES_VAR, P3.WallPerimeters, P3.WaleSegments, nodeStart, P3)
                SUM.Add("Weld size:" & CI.BaseWeld & " " & P3.GeneralInfo.UnitD)
            End If

            ' Entered only when the last full calculation required stiffeners. The stage with the
            ' highest plate stress check is re-run alone with design mode 2, and the stiffener
            ' thickness, height and weld size it reports are applied if it reports them OK.
            If CI.StiffenersRequired Then
                Dim iMystageStiffen As Integer = -1
                Dim MaxUsageStiffen As Double = 0.0
                For istage = 0 To Nsegments
                    If W.IsActive(istage) And S3.IsActive(istage) = True Then
                        Dim res As SteelConnectionDeepResults =
                            SteelConnectionDeepResults.ReturnBasedOnStageNumber(CI.RES, istage)
                        If res.RES.StiffStageSummary.StressCheckPlates > MaxUsageStiffen Then
                            iMystageStiffen = istage
                            MaxUsageStiffen = res.RES.StiffStageSummary.StressCheckPlates
                        End If
                    End If
                Next

                ' When no active stage has a positive plate check, the existing stiffeners are
                ' removed and a message says so.
                If iMystageStiffen >= 0 And MaxUsageStiffen > 0.0 Then
                    Dim SCRES As New SteelConnectionDeepResults
                    SCRES.Stage = iMystageStiffen
                    Dim wprimeter0 As Integer = P3.WallPerimeters(0).DS_Index
                    wprimeter0 = Math.Max(Math.Min(wprimeter0, P3.DesignSections.GetUpperBound(0)), 0)
                    Dim DS As DesignSection = P3.DesignSections(wprimeter0)
                    ' Same factor of safety and code choice as in the all-stage loop, applied to
                    ' the governing stiffener stage.
                    Dim FS As Double = W.GetFS_Structural(iMystageStiffen, DS)
                    Dim SelectedCode As Integer = 4
                    If SteelCodes(DS.MySteelCode).IsService = True Then
                        FS = 1.0
                        SelectedCode = 3
                    End If

                    'Recalculate with stiffeners
                    PerformCalculationsForStage(iMystageStiffen, CI, W, S3, IsAtStart, SCRES, P3.NODES, P3.NODES_VAR, P3.WallPerimeters, FS, 2, SelectedCode, P3)
                    ' If the sized stiffeners still fail, nothing is applied here. The full
                    ' recalculation below then sets StiffenersOK, and the failure is reported by
                    ' the message inserted at the top.
                    If SCRES.RES.StiffSummary.OK = True Then
                        Dim tStiff As Double = SCRES.RES.StiffStageSummary.Tstiff
                        Dim hStiff As Double = SCRES.RES.StiffStageSummary.Hstiff
                        Dim tStiffWelds As Double = SCRES.RES.StiffStageSummary.Twelds

                        ' Plate height and thickness are rounded to RoundDX places; the much
                        ' smaller weld size is rounded to RoundDX + 2.
                        SUM.Add("Stiffeners added: H= " & Math.Round(hStiff, P3.GeneralInfo.RoundDX) & P3.GeneralInfo.UnitD &
                        ", t= " & Math.Round(tStiff, P3.GeneralInfo.RoundDX) & P3.GeneralInfo.UnitD &
                        ", welds (2x)= " & Math.Round(tStiffWelds, P3.GeneralInfo.RoundDX + 2) & P3.GeneralInfo.UnitD)

                        ' Applied to CI before the full recalculation below, which rechecks every
                        ' stage with these values.
                        SteelConnectionGenerator.SetStiffeners(CI, W, S3, P3.WallPerimeters, P3.NODES, P3.NODES_VAR, IsAtStart, P3.WaleSegments, P3.GeneralInfo, tStiff, tStiffWelds, hStiff, P3)
                    End If
                Else
                    SUM.Add("Stiffeners removed because they are not required")
                    CI.Stiffeners.Clear()
                End If

            End If

            ' For a stub connection, the connector weld is resized from the largest connector weld
            ' check. A result of -1, given either when no candidate up to 0.75 in suffices or when
            ' the check is not positive, keeps the current size and adds a message.
            If CI.HasStubConnection(P3) Then
                Dim tConnectorBest As Double = OptimizeStubConnectorWeld(CI, P3.GeneralInfo)
                If tConnectorBest > 0 Then
                    CI.ConnectorWeld = tConnectorBest
                    For Each CW As Weld In CI.ConnectorWelds
                        CW.t = tConnectorBest
                    Next
                Else
                    SUM.Add("Connector stub to strut welds not be optimized, maximum practical weld size 0.75 inches")
                End If
            End If


            '========recalculate results for all stages ======
            PerformCalculationsForAllStages(CI, P3)

            ' The recalculation has refreshed StiffenersRequired, StiffenersOK and
            ' WeldStressRatioMax, so these messages describe the final design. Each Insert(0) puts
            ' its message ahead of the sizing lines; when both apply, the weld warning ends up
            ' first.
            If CI.StiffenersRequired Then
                If CI.StiffenersOK = False Then
                    SUM.Insert(0, "Stiffeners are required but optimization routine failed to find appropriate size.")
                Else
                    SUM.Insert(0, "Stiffeners are required, optimization routine obtained size.")
                End If
            End If
            If CI.WeldStressRatioMax > 1.0 Then
                SUM.Insert(0, "Optimization could not determine reasonable weld size. Consider adding other resisting elements.")
            End If
            ' Drawing paths are rebuilt once more, after every size has settled.
            SteelConnectionGenerator.SetWeldDrawingPathsPlan(CI, P3)
            Return SUM
        End Function

        ''' <summary>
        ''' Rounds a weld thickness up to the next 1/16 inch step, with the step scaled into project
        ''' length units when UnitSystem is above 1. A value already on a step is kept: 0.25 gives
        ''' Int(4) * 0.0625 = 0.25, while 0.26 gives Int(4.16) * 0.0625 = 0.25, which is below 0.26,
        ''' so 0.3125 is returned. Zero returns zero.
        ''' </summary>
        Shared Function ReturnRoundedWeldSize(ByRef t As Double, ByRef MyI As ProjectInformation) As Double
            Dim Mystep As Double = 1.0 / 16.0
            If MyI.UnitSystem > 1 Then
                ' Uses the convertor from system 1 to the project system;
                ' OptimizeStubConnectorWeld uses the reverse pair to go back to inches.
                Dim MyUC As UnitConversion = DetermineUnitConvertor(1, MyI.UnitSystem)
                Mystep *= MyUC.Dx
            End If
            Dim t2 As Double = Int(t / Mystep) * Mystep
            If t2 < t Then t2 += Mystep
            Return t2
        End Function

        ''' <summary>
        ''' Same weld and stiffener steps as the strut version, applied to a waler-to-waler joint.
        ''' It does not compute missing results first, so with an empty CI.RES no governing weld
        ''' stage is found and the weld size stays as it is. There is no stub connector step.
        ''' </summary>
        Public Overloads Shared Function OptimizeConnectionWalerToWaler(ByRef CI As SteelConnectionInstance, ByRef P3 As Project3D_Deep) As List(Of String)
            Dim W As WaleSegment = WaleSegment.ReturnFromTag(P3.WaleSegments, CI.WALER_TAG)
            Dim S3 As WaleSegment = WaleSegment.ReturnFromTag(P3.WaleSegments, CI.STRUT_TAG)
            If W Is Nothing Then Return Nothing
            If S3 Is Nothing Then Return Nothing

            Dim NsegW As Integer = W.MyWaler.RES.GetUpperBound(0)
            Dim NsegS As Integer = S3.IsActive.GetUpperBound(0)
            Dim Nsegments As Integer = Math.Min(NsegW, NsegS)

            Dim IsAtStart As Boolean = True
            Dim SUM As New List(Of String)
            ' Same end-side test as in PerformCalculationsForAllStagesWaler, so the optimizer and
            ' the checks agree on which end of S3 meets W.
            If W.WalesMatchW2PlanNodesOnEnd(S3) Then IsAtStart = False

            'find max weld on strut
            Dim iMyStage As Integer = -1
            Dim MaxWeldStudyForStrut As Double = 0.0
            Dim MyPlateN2 As Double = 0.0
            For istage = 0 To Nsegments
                If W.IsActive(istage) And S3.IsActive(istage) = True Then
                    Dim res As SteelConnectionDeepResults =
                        SteelConnectionDeepResults.ReturnBasedOnStageNumber(CI.RES, istage)
                    If res IsNot Nothing Then
                        If res.RES.WeldsStressRatio > MaxWeldStudyForStrut Then
                            iMyStage = istage
                            MaxWeldStudyForStrut = res.RES.WeldsStressRatio
                            MyPlateN2 = Math.Max(MyPlateN2, res.RES.TweldsMin)
                        End If
                    End If
                End If
            Next
            If iMyStage >= 0 Then
                Dim TmRef As Double = Math.Round(MinStrutWeldSizeInches * P3.GeneralInfo.ConvLD / 12.0, P3.GeneralInfo.RoundDX + 1)
                Dim t1 As Double = ReturnRoundedWeldSize(MyPlateN2, P3.GeneralInfo)
                Dim t2 As Double = Math.Max(t1, TmRef)
                CI.BaseWeld = t2

                'determine connection welds based on strut
                For Each MW As Weld In CI.StrutWelds
                    MW.t = CI.BaseWeld
                Next
                ' Waler-to-waler joints use their own path generator, which takes the wale
                ' sections instead of the strut and end node.
                SteelConnectionGenerator.SetWeldDrawingPathsPlanFullWaler(CI, S3, W, P3.GeneralInfo, P3.NODES, P3.NODES_VAR, P3.WallPerimeters, P3.WaleSections, P3)
                SUM.Add("Weld size:" & CI.BaseWeld & " " & P3.GeneralInfo.UnitD)
            End If

            If CI.StiffenersRequired Then
                Dim iMystageStiffen As Integer = -1
                Dim MaxUsageStiffen As Double = 0.0
                For istage = 0 To Nsegments
                    If W.IsActive(istage) And S3.IsActive(istage) = True Then
                        Dim res As SteelConnectionDeepResults =
                            SteelConnectionDeepResults.ReturnBasedOnStageNumber(CI.RES, istage)
                        If res.RES.StiffStageSummary.StressCheckPlates > MaxUsageStiffen Then
                            iMystageStiffen = istage
                            MaxUsageStiffen = res.RES.StiffStageSummary.StressCheckPlates
                        End If
                    End If
                Next

                If iMystageStiffen >= 0 And MaxUsageStiffen > 0.0 Then
                    Dim SCRES As New SteelConnectionDeepResults
                    SCRES.Stage = iMystageStiffen
                    Dim wprimeter0 As Integer = P3.WallPerimeters(0).DS_Index
                    wprimeter0 = Math.Max(Math.Min(wprimeter0, P3.DesignSections.GetUpperBound(0)), 0)
                    Dim DS As DesignSection = P3.DesignSections(wprimeter0)
                    Dim FS As Double = W.GetFS_Structural(iMystageStiffen, DS)
                    Dim SelectedCode As Integer = 4
                    If SteelCodes(DS.MySteelCode).IsService = True Then
                        FS = 1.0
                        SelectedCode = 3
                    End If

                    'Recalculate with stiffeners
                    PerformCalculationsForStageWaler(iMystageStiffen, CI, W, S3, IsAtStart, SCRES, P3.NODES, P3.NODES_VAR, P3.WallPerimeters, FS, 2, SelectedCode, P3)
                    If SCRES.RES.StiffSummary.OK = True Then
                        Dim tStiff As Double = SCRES.RES.StiffStageSummary.Tstiff
                        Dim hStiff As Double = SCRES.RES.StiffStageSummary.Hstiff
                        Dim tStiffWelds As Double = SCRES.RES.StiffStageSummary.Twelds

                        SUM.Add("Stiffeners added: H= " & Math.Round(hStiff, P3.GeneralInfo.RoundDX) & P3.GeneralInfo.UnitD &
                        ", t= " & Math.Round(tStiff, P3.GeneralInfo.RoundDX) & P3.GeneralInfo.UnitD &
                        ", welds (2x)= " & Math.Round(tStiffWelds, P3.GeneralInfo.RoundDX + 2) & P3.GeneralInfo.UnitD)

                        ' Unlike the strut version, stiffener height is not passed; only the
                        ' thickness and weld size are applied.
                        SteelConnectionGenerator.SetStiffenersWalerToWaler(W, S3, CI, P3.NODES, P3.NODES_VAR, P3.WallPerimeters, P3.WaleSections, P3.GeneralInfo, tStiff, tStiffWelds, P3)
                    End If
                Else
                    SUM.Add("Stiffeners removed because they are not required")
                    CI.Stiffeners.Clear()
                End If

            End If

            '========recalculate results for all stages ======
            PerformCalculationsForAllStages(CI, P3)

            If CI.StiffenersRequired Then
                If CI.StiffenersOK = False Then
                    SUM.Insert(0, "Stiffeners are required but optimization routine failed to find appropriate size.")
                Else
                    SUM.Insert(0, "Stiffeners are required, optimization routine obtained size.")
                End If
            End If
            If CI.WeldStressRatioMax > 1.0 Then
                SUM.Insert(0, "Optimization could not determine reasonable weld size. Consider adding other resisting elements.")
            End If

            Return SUM

        End Function

        ''' <summary>
        ''' Builds the connection model for one stage and runs the calculator, writing into RES.RES.
        ''' Steps in order: locate the strut on the waler, read waler forces there, derive the strut
        ''' loads, describe the strut, waler, connector and bearing plate, then calculate and run
        ''' the stub checks. If the strut position falls outside the waler's result segments, RES
        ''' stays as newly created.
        ''' </summary>
        Public Shared Sub PerformCalculationsForStage(ByRef MyN As Integer, ByRef CI As SteelConnectionInstance, ByRef W As WaleSegment, ByRef S3 As Strut3DD,
                                                      ByRef IsAtStart As Boolean, ByRef RES As SteelConnectionDeepResults,
                                                      ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef WP As List(Of WallPerimeter),
                                                      ByRef FS As Double, ByRef MyStiffenerDesignMode As Integer, ByRef CodeIndex As Integer, ByRef P3 As Project3D_Deep)

            Dim DistanceAlongWaler As Double = S3.DistanceFromStartWaleNode(W, IsAtStart, NN, NV, WP, P3.WaleSegments, True)
            Dim WalerLength As Double = W.ReturnLength(NN, NV, WP, P3.WaleSegments, True)
            ' iAt is the waler result segment at the strut's distance from the waler start; a
            ' negative value means no segment was found.
            Dim iAt As Integer = W.Find_iAtX(DistanceAlongWaler)
            If iAt < 0 Then Exit Sub
            '=================================================================
            '============ Connection properties ==============================
            '=================================================================
            Dim SCON As New SteelConnection
            SCON.PaBeam = W.MyWaler.RES(MyN).PI(iAt)
            ' The waler at the joint is described by that segment's axial force and the larger
            ' magnitude of its two end shears.
            SCON.Vy = Math.Max(Math.Abs(W.MyWaler.RES(MyN).VI(iAt)), Math.Abs(W.MyWaler.RES(MyN).VJ(iAt)))

            Dim P As New BeamLoad
            Dim Pax As Double
            ' Pax starts as the strut support force at whichever strut end meets this waler.
            If IsAtStart = True Then
                Pax = S3.MySupport.FxST(MyN)
            Else
                Pax = S3.MySupport.FxEND(MyN)
            End If
            ' With connected splays, the vertical load at this end comes from the splay reactions
            ' and Pax stays the end force. Otherwise Pax is pushed to the support's Fx when that
            ' goes further on the same side, and the vertical load is half the strut weight. For
            ' example, FxST = 50 and Fx = 60 give 60, while FxST = -50 and Fx = -60 give -60.
            If S3.SplaysAreConnected(MyN, P3.Struts3D) Then
                Dim VX As New List(Of Double)
                VX = S3.VerticalReactionAtEnds(MyN, P3.Struts3D, NN, P3.GeneralInfo, WP, P3.WaleSegments, P3)
                If IsAtStart = True Then
                    P.Vy = VX(0)
                Else
                    P.Vy = VX(1)
                End If
            Else
                If Pax > 0 Then
                    Pax = Math.Max(Pax, S3.MySupport.Fx(MyN))
                Else
                    Pax = Math.Min(Pax, S3.MySupport.Fx(MyN))
                End If
                P.Vy = S3.Return_Weight(P3) / 2 'kips
            End If

            ' The strut force splits by AngHOR into a component normal to the waler (cos) and one
            ' along it (sin), both factored by FS; the sign follows Pax. For example, Pax = 100,
            ' AngHOR = 30 and FS = 1.5 give P ≈ 129.9 and Vx = 75.
            P.P = Math.Abs(Math.Cos(RAD(CI.AngHOR))) * Pax * FS
            P.Vx = Math.Abs(Math.Sin(RAD(CI.AngHOR))) * Pax * FS

            ' The connection takes the instance's current welds, stiffeners and base weld size, so
            ' sizes just set by an optimizer are the ones checked.
            SCON.Welds.AddRange(Weld.CloneList(CI.StrutWelds))
            SCON.StiffenerPlates.AddRange(SteelStiffener.CloneList(CI.Stiffeners))

            SCON.tWelds = CI.BaseWeld
            SCON.UseStrutAngleAA = True
            SCON.StrutAngleAA = CI.AngHOR

            '========== find strut properties====
            Dim MyStrutProps As New Strut
            ' Section properties come from the standard strut or the hydraulic strut's main
            ' section; for any other section type MyStrutProps stays a new, empty Strut.
            Select Case S3.StrutSectionType
                Case 0
                    MyStrutProps = P3.Struts(S3.SP_Index)
                Case 1
                    MyStrutProps = P3.HydraulicStruts(S3.SP_Index).MainStrutSection
            End Select
            SCON.StrutAlignment = 1 'center
            ' Distance to the nearer waler end; for example, a strut at 7 on a 10-long waler gives
            ' 3.
            SCON.XstrutLocation = Math.Min(DistanceAlongWaler, WalerLength - DistanceAlongWaler)
            SCON.StiffenerDesignMode = MyStiffenerDesignMode 'set to 3 = use program
            'find equal lengths of stiffeners

            Dim LL() As Double = W.ReturnBracingLengthsAlongWaler(MyN, P3, True)
            Dim Nlast As Integer = LL.GetUpperBound(0)
            Dim LeftSr As Double
            For iL = 0 To Nlast
                If Math.Round(DistanceAlongWaler, 4) = Math.Round(LL(iL), 4) Then
                    Dim iatL As Integer = iL
                    If iatL = 0 Then
                        LeftSr = LL(1)
                    ElseIf iatL = Nlast Then
                        LeftSr = LL(Nlast) - LL(Nlast - 1)
                    Else
                        LeftSr = Math.Max(LL(iL) - LL(iL - 1), LL(iL + 1) - LL(iL))
                    End If
                End If
            Next

            '---------------------------------------------------------
            Select Case MyStrutProps.BM.Type
                ' A type 0 strut section that is not flat bears on its face instead of being
                ' centred.
                Case 0
                    If MyStrutProps.BM.IsFlat = False Then
                        SCON.StrutAlignment = 2 'face
                    End If
            End Select

            ' Stiffeners are counted in pairs, so the plate count passed on is half the list size.
            SCON.Nplates = CI.Stiffeners.Count / 2

            SCON.StrutLocationOption = 3 'specific distance from beam I end
            ' Waler beam and, for a built-up waler, the number of beams and the clear gap between
            ' them.
            SCON.Beam = P3.WaleSections(W.WL_Index).BM
            If P3.WaleSections(W.WL_Index).UseMultipleBeams = True Then
                SCON.UseMultipleBeams = True
                SCON.nBeams = P3.WaleSections(W.WL_Index).nBeams
                SCON.ClearBetweenBeams = P3.WaleSections(W.WL_Index).Cclear
            End If
            SCON.Strut = MyStrutProps.BM

            ' For a type 0 strut section the connector beam type is skipped entirely, so no stub
            ' check runs and SCON.Strut stays the strut section. Otherwise types 2 and 3 replace
            ' it with the connector beam, types 1 to 3 enable the stub checks, and only type 2
            ' also runs the connector weld and shear check.
            Select Case MyStrutProps.BM.Type
                Case 0
                    GoTo DONESTUBTYPE
            End Select

            Dim CheckStub As Boolean
            Dim OptimizeStubConnector As Boolean
            Select Case CI.ConnectionBeamType
                Case 0 '<----- no connector beam
                    'do nothing
                Case 1 '<----- N2 Plate
                    CheckStub = True
                Case 2 '<----- WBeam
                    SCON.Strut = CI.ConnectorBeam
                    CheckStub = True
                    OptimizeStubConnector = True
                Case 3 '<----- HSS Box Plate
                    SCON.Strut = CI.ConnectorBeam
                    CheckStub = True
            End Select
DONESTUBTYPE:
            Dim MyBP As BearingPlate
            If IsAtStart = True Then
                MyBP = BearingPlate.ReturnPlateBasedOnTag(P3.BearingPlates, S3.AttachedStartPlateTag)
            Else
                MyBP = BearingPlate.ReturnPlateBasedOnTag(P3.BearingPlates, S3.AttachedEndPlateTag)
            End If
            ' Reset on every stage, so a plate detached since the last run clears both the result
            ' flag and the description.
            RES.RES.HasBasePlateResults = False
            CI.BasePlateDescribe = "N/A"
            ' An attached bearing plate at this strut end adds base plate data. Fu is Fy scaled by
            ' 58/36 and then capped at E * 0.00224138; for example, Fy = 36 gives 58 before the
            ' cap, and Fy = 50 gives about 80.56.
            If MyBP IsNot Nothing Then
                SCON.BasePlateExists = True
                SCON.BasePlate.T = MyBP.t1
                SCON.BasePlate.B = MyBP.B
                SCON.BasePlate.W = MyBP.Btop
                SCON.BasePlate.Fy = P3.Steel(MyBP.SteelMatIndex).Ft(0)
                SCON.BasePlate.Weld = CI.BasePlateWeld
                SCON.BasePlate.WeldSize = CI.BasePlateWeld
                SCON.BasePlate.Fu = SCON.BasePlate.Fy * 58.0# / 36.0#
                SCON.BasePlate.Fu = Math.Min(SCON.BasePlate.Fu, P3.Steel(MyBP.SteelMatIndex).E * 0.00224138)

                RES.RES.HasBasePlateResults = True
                CI.BasePlateDescribe = "PL" & Math.Round(MyBP.B, P3.GeneralInfo.RoundDX) & "x" & Math.Round(MyBP.Btop, P3.GeneralInfo.RoundDX) & "x" & Math.Round(MyBP.t1, P3.GeneralInfo.RoundDX)
            End If

            '===============================================================
            '============== calculate resistance ==========================
            '===============================================================
            Dim CCON As New SteelConnectionCalculator
            CCON.WeldDesignMode = SteelConnectionCalculator.Resistance_Design_Mode.Variable_Leg
            CCON.DesignCode = CodeIndex
            ' Loads stored before the calculation: normal force and Vx are already factored, while
            ' Vy and the axial force are factored here.
            RES.RES.F_Normal = P.P
            RES.RES.Vx = P.Vx
            RES.RES.Vy = P.Vy * FS
            RES.RES.P_axial = Pax * FS
            RES.RES.FS_LOADS = FS
            RES.RES.Myy = 0.0
            Dim Myy As Double = 0.0
            ' With a stub, the factored vertical load times the stub distance gives a moment. For
            ' example, Vy = 2, FS = 1.5 and a distance of 1.2 give 3 * 1.2 = 3.6.
            If CheckStub Then
                Dim DstubI As Double = CI.ReturnDistanceForStub(P3.GeneralInfo, S3, P3)
                Myy = RES.RES.Vy * DstubI
                P.Myy = Myy
                RES.RES.Myy = Myy
            End If
            ' Reads SCON and the load P, and writes all connection results into RES.RES.
            CCON.CalculateConnection(SCON, RES.RES, P, P3.GeneralInfo)

            ' Stub checks follow the main calculation and use the factored axial load.
            If CheckStub Then
                If OptimizeStubConnector Then CalculateStubWeldAxialResistance(CI, RES.RES, P3.GeneralInfo, CodeIndex, RES.RES.P_axial)
                StubAxialMemberStrength(CI, S3, P3.GeneralInfo, RES.RES, RES.RES.P_axial, CodeIndex, P3)
            End If

            ' Afterward RES.RES keeps the factored normal force, Vx and axial force, while Vy is
            ' reset to the unfactored P.Vy; Myy is not rewritten.
            RES.RES.F_Normal = P.P
            RES.RES.Vx = P.Vx
            RES.RES.Vy = P.Vy
            P.Myy = Myy / FS
            RES.RES.P_axial = Pax * FS

        End Sub


        ''' <summary>
        ''' Waler-to-waler stage check. The joint sits at one end of W, the load comes from the end
        ''' of the second waler S3 instead of a strut support, and no stub or bearing plate is
        ''' evaluated.
        ''' </summary>
        Public Overloads Shared Sub PerformCalculationsForStageWaler(ByRef MyN As Integer, ByRef CI As SteelConnectionInstance, ByRef W As WaleSegment, ByRef S3 As WaleSegment,
                                                      ByRef IsAtStart As Boolean, ByRef RES As SteelConnectionDeepResults,
                                                      ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef WP As List(Of WallPerimeter),
                                                      ByRef FS As Double, ByRef MyStiffenerDesignMode As Integer, ByRef CodeIndex As Integer, ByRef P3 As Project3D_Deep)
            '============ Distance Along Waler ===================================================
            Dim DistanceAlongWaler As Double = 0.0
            ' The joint is at W's start (distance 0) unless W's end meets S3's start in plan; in
            ' that case it is at W's full length.
            Dim WalerLength As Double = W.ReturnLength(NN, NV, WP, P3.WaleSegments, True)
            Dim iAt As Integer = W.Find_iAtX(DistanceAlongWaler)
            If W.WaleEndMatchesW2PlanNodesOnStart(S3) Then
                DistanceAlongWaler = WalerLength
                iAt = W.Find_iAtX(DistanceAlongWaler)
            End If
            If iAt < 0 Then Exit Sub
            '=================================================================
            '============ Connection properties ==============================
            '=================================================================
            Dim SCON As New SteelConnection
            SCON.PaBeam = W.MyWaler.RES(MyN).PI(iAt)
            SCON.Vy = Math.Max(Math.Abs(W.MyWaler.RES(MyN).VI(iAt)), Math.Abs(W.MyWaler.RES(MyN).VJ(iAt)))
            ' At the first segment the shear envelope also takes in the second segment, so a joint
            ' at distance 0 sees the larger end shear of the two segments.
            If iAt = 0 Then SCON.Vy = Math.Max(SCON.Vy, Math.Max(Math.Abs(W.MyWaler.RES(MyN).VI(iAt + 1)), Math.Abs(W.MyWaler.RES(MyN).VJ(iAt + 1))))

            Dim P As New BeamLoad
            Dim Pax As Double
            Dim MyWidthAtStart As Double = W.Return_MyPlanWidth(P3.WaleSections, P3.HydraulicWalers, W.WL_Index, P3, True)
            ' W's plan width divided by |cos AngHOR| gives that width measured along the skewed
            ' S3; for example, a width of 1 at 60 degrees becomes 2.
            MyWidthAtStart *= 1.0 / Math.Abs(Math.Cos(RAD(CI.AngHOR)))
            Dim MyWidthAtEnd As Double = S3.Return_MyPlanWidth(P3.WaleSections, P3.HydraulicWalers, S3.WL_Index, P3, True)

            Dim VerticalAtE As Double = 0.0
            Dim i1 As Integer = 0
            Dim i2 As Integer = 0
            Dim S3PLength As Double = S3.ReturnLength(NN, NV, WP, P3.WaleSegments, True)
            Dim R1, R2 As Double
            If IsAtStart = True Then
                Pax = S3.MyWaler.RES(MyN).PI(0)
                Pax = Math.Max(Pax, S3.MyWaler.RES(MyN).PJ(0))
                i1 = S3.Find_iAtX(MyWidthAtStart)
                i2 = Math.Max(0, i1 - 1)
            Else
                Dim jEND As Integer = S3.MyWaler.RES(MyN).PI.GetUpperBound(0)
                Pax = S3.MyWaler.RES(MyN).PI(jEND)
                Pax = Math.Max(Pax, S3.MyWaler.RES(MyN).PJ(jEND))
                i1 = S3.Find_iAtX(S3PLength - MyWidthAtStart)
                If i1 < 0 Then i1 = jEND
                i2 = Math.Min(i1 + 1, jEND)
            End If
            ' A negative index from the start-side search is clamped to segment 0, and i2 is then
            ' 0 as well.
            i1 = Math.Max(i1, 0)
            ' R1 ends as the largest end shear magnitude over segments i1 and i2, that is, S3's
            ' shear next to W.
            R2 = Math.Max(Math.Abs(S3.MyWaler.RES(MyN).VI(i1)), Math.Abs(S3.MyWaler.RES(MyN).VJ(i1)))
            R1 = Math.Max(Math.Abs(S3.MyWaler.RES(MyN).VI(i2)), Math.Abs(S3.MyWaler.RES(MyN).VJ(i2)))
            R1 = Math.Max(R1, R2)


            ' The vertical load is zero. The axial force splits by AngHOR as in the strut case,
            ' and S3's shear is added to Vx after division by |cos AngHOR| and factoring. For
            ' example, Pax = 100, R1 = 20, AngHOR = 0 and FS = 1 give P = 100 and Vx = 120.
            P.Vy = 0.0
            P.P = Math.Abs(Math.Cos(RAD(CI.AngHOR))) * Pax * FS
            P.Vx = Math.Abs(Math.Sin(RAD(CI.AngHOR))) * Pax * FS
            P.Vx += R1 / Math.Abs(Math.Cos(RAD(CI.AngHOR))) * FS
            ' When ConsiderMoment is set, the largest end moment over segments i1 and i2,
            ' factored, is applied through the load P; RES.RES.Myy is still written as zero below.
            If CI.ConsiderMoment Then
                Dim Myy1 As Double = Math.Max(Math.Abs(S3.MyWaler.RES(MyN).MI(i1)), Math.Abs(S3.MyWaler.RES(MyN).MJ(i1)))
                Dim Myy2 As Double = Math.Max(Math.Abs(S3.MyWaler.RES(MyN).MI(i2)), Math.Abs(S3.MyWaler.RES(MyN).MJ(i2)))
                P.Myy = Math.Max(Myy2, Myy1) * FS
            End If


            SCON.Welds.AddRange(Weld.CloneList(CI.StrutWelds))
            SCON.StiffenerPlates.AddRange(SteelStiffener.CloneList(CI.Stiffeners))

            SCON.tWelds = CI.BaseWeld
            SCON.UseStrutAngleAA = True
            SCON.StrutAngleAA = CI.AngHOR

            '========== find strut properties====
            Dim MyStrutProps As WaleSection = P3.WaleSections(S3.WL_Index)
            SCON.StrutAlignment = 1 'center
            SCON.StrutLocationOption = 1 'Center over beam
            SCON.StiffenerDesignMode = MyStiffenerDesignMode 'set to 3 = use program
            'find equal lengths of stiffeners

            Dim LL() As Double = W.ReturnBracingLengthsAlongWaler(MyN, P3, True)
            Dim Nlast As Integer = LL.GetUpperBound(0)
            Dim LeftSr As Double
            For iL = 0 To Nlast
                If Math.Round(DistanceAlongWaler, 4) = Math.Round(LL(iL), 4) Then
                    Dim iatL As Integer = iL
                    If iatL = 0 Then
                        LeftSr = LL(1)
                    ElseIf iatL = Nlast Then
                        LeftSr = LL(Nlast) - LL(Nlast - 1)
                    Else
                        LeftSr = Math.Max(LL(iL) - LL(iL - 1), LL(iL + 1) - LL(iL))
                    End If
                End If
            Next

            '---------------------------------------------------------
            Select Case MyStrutProps.BM.Type
                Case 0
                    If MyStrutProps.BM.IsFlat = False Then
                        SCON.StrutAlignment = 2 'face
                    End If
            End Select

            SCON.Nplates = CI.Stiffeners.Count / 2

            SCON.StrutLocationOption = 3 'specific distance from beam I end
            SCON.Beam = P3.WaleSections(W.WL_Index).BM
            If P3.WaleSections(W.WL_Index).UseMultipleBeams = True Then
                SCON.UseMultipleBeams = True
                SCON.nBeams = P3.WaleSections(W.WL_Index).nBeams
                SCON.ClearBetweenBeams = P3.WaleSections(W.WL_Index).Cclear
            End If
            SCON.Strut = P3.WaleSections(S3.WL_Index).BM

            '===============================================================
            '============== calculate resistance ==========================
            '===============================================================
            Dim CCON As New SteelConnectionCalculator
            CCON.WeldDesignMode = SteelConnectionCalculator.Resistance_Design_Mode.Variable_Leg
            CCON.DesignCode = CodeIndex
            RES.RES.F_Normal = P.P
            RES.RES.Vx = P.Vx
            RES.RES.Vy = P.Vy * FS
            RES.RES.P_axial = Pax * FS
            RES.RES.FS_LOADS = FS
            RES.RES.Myy = 0.0
            ' Same calculator call as for struts. Because Vy is zero here, the restored Vy below
            ' is also zero.
            CCON.CalculateConnection(SCON, RES.RES, P, P3.GeneralInfo)

            RES.RES.F_Normal = P.P
            RES.RES.Vx = P.Vx
            RES.RES.Vy = P.Vy
            RES.RES.P_axial = Pax * FS

        End Sub

        ''' <summary>
        ''' Checks a connector stub under axial load in two ways: weld resistance and shear through
        ''' the connector web. The weld length is four stub lengths, and the shear area argument is
        ''' half that length, with the web thickness passed alongside. Each check is |Paxial| over
        ''' capacity, so 1.0 means full use; for example, 120 against 200 gives 0.6.
        ''' </summary>
        Public Shared Sub CalculateStubWeldAxialResistance(ByRef CI As SteelConnectionInstance, ByRef RES As SteelConnectionResults, ByRef MyI As ProjectInformation,
                                                           ByRef CodeIndex As Integer, ByRef Paxial As Double)
            Dim StubbLeng As Double = CI.Stub_L * 4.0
            Dim Rw As Double = SteelConnectionCalculator.WeldStrengthDesignAxialOrShear(StubbLeng, CI.ConnectorWeld, CI.WeldDesignation, MyI, CodeIndex)
            RES.Stub_WeldResistanceProvided = Rw
            RES.Stub_WeldResistanceStressCheck = Math.Abs(Paxial / Rw)

            Dim D As Double = CI.ConnectorBeam.tw
            Dim Ashear As Double = StubbLeng * 0.5
            RES.Stub_AxialShearStrength = SteelConnectionCalculator.PlateShearStrength(Ashear, D, CI.ConnectorBeam.Fy, MyI, CodeIndex)
            RES.Stub_AxialShearStrengthCheck = Math.Abs(Paxial / RES.Stub_AxialShearStrength)
        End Sub

        ''' <summary>
        ''' Sizes the connector weld by assuming the needed size scales linearly with the check
        ''' ratio: current size (in inches) times ConnectorWeldStressCheckMax. For example, 0.3125
        ''' with a check of 0.5 needs 0.15625, so the first candidate above that, 0.25, is taken.
        ''' The result goes back to project units. A check of zero or below, or a need that no
        ''' candidate up to 0.75 exceeds, returns -1.
        ''' </summary>
        Public Shared Function OptimizeStubConnectorWeld(ByRef CI As SteelConnectionInstance, ByRef MyI As ProjectInformation) As Double
            Dim t1 As Double = MinConnectorWeldSizeInches 'minimum weld
            Dim t2 As Double = 0.75
            Dim Mystep As Double = 0.0625
            Dim tConnectorBEST As Double = CI.ConnectorWeld
            Select Case CI.ConnectorWeldStressCheckMax
                Case Is > 0.0
                    ' For other unit systems the current size is first brought to inches, the
                    ' reverse of the conversion applied to the result.
                    If MyI.UnitSystem > 1 Then
                        Dim MyUC As UnitConversion = DetermineUnitConvertor(MyI.UnitSystem, 1)
                        tConnectorBEST *= MyUC.Dx
                    End If
                    Dim CheckPreviousBestValue As Double = tConnectorBEST * CI.ConnectorWeldStressCheckMax

                    ' Candidates run from MinConnectorWeldSizeInches to 0.75 in 1/16 steps, all exact
                    ' in binary, and the first one strictly larger than the requirement wins. A
                    ' requirement of 0.325 gives 0.375, and exactly 0.25 gives 0.3125.
                    For iw = t1 To t2 Step Mystep
                        If iw > CheckPreviousBestValue Then
                            CheckPreviousBestValue = iw
                            If MyI.UnitSystem > 1 Then
                                Dim MyUC As UnitConversion = DetermineUnitConvertor(1, MyI.UnitSystem)
                                CheckPreviousBestValue *= MyUC.Dx
                            End If
                            Return CheckPreviousBestValue
                        End If
                    Next

                    Return -1.0

                Case Else
                    Return -1.0
            End Select

        End Function

        ''' <summary>
        ''' Compression capacity of the stub member by connection beam type. No connector gives
        ''' strength -1 and check 0. An N2 plate uses gusset plate strength, and WBeam or HSS use
        ''' the connector beam's column strength. The check is signed Paxial / strength, unlike the
        ''' absolute weld ratios, so a negative Paxial gives a negative check.
        ''' </summary>
        Public Shared Sub StubAxialMemberStrength(ByRef CI As SteelConnectionInstance, ByRef S3 As Strut3DD, ByRef MyI As ProjectInformation,
                                              ByRef RES As SteelConnectionResults, ByRef Paxial As Double, ByRef CodeIndex As Integer, ByRef P3 As Project3D_Deep)
            Dim IsASD As Boolean = SteelConnectionCalculator.IsASD(CodeIndex)
            Select Case CI.ConnectionBeamType
                Case 0 '<----- no connector beam
                    '---no stub, no stub
                    RES.Stub_AxialMemberStrength = -1.0
                    RES.Stub_AxialMemberStressCheck = 0.0
                Case 1 '<----- N2 Plate
                    'gusset plate compressive strength
                    RES.Stub_AxialMemberStrength = GussetPlateCompressiveStrength(CI, S3, MyI, IsASD, P3)
                    RES.Stub_AxialMemberStressCheck = Paxial / RES.Stub_AxialMemberStrength
                Case 2, 3 '<----- WBeam; HSS
                    'beam compressive strength
                    RES.Stub_AxialMemberStrength = StubWbeamCompressiveStrength(CI, S3, MyI, IsASD, P3)
                    RES.Stub_AxialMemberStressCheck = Paxial / RES.Stub_AxialMemberStrength
            End Select
        End Sub

        ''' <summary>
        ''' Compression strength of an N2 plate stub, computed from a beam built on the strut
        ''' section with the connector's thickness and yield, over the stub distance with K = 1.2 on
        ''' both axes.
        ''' </summary>
        Public Shared Function GussetPlateCompressiveStrength(ByRef CI As SteelConnectionInstance, ByRef S3 As Strut3DD,
                                                              ByRef MyI As ProjectInformation, ByRef IsASD As Boolean, ByRef P3 As Project3D_Deep) As Double
            '"Allowable Stress Design, December 15, 2015",© 2016 American Institute of Steel Construction,  Ch.15 Design of Connections,  Part 11.4.6,  page 11-30, equation 11-52
            Dim MySteelCode As Steel_Code
            ' Steel code entry 30 is used for ASD and entry 29 otherwise.
            If IsASD Then
                MySteelCode = SteelCodes(30)
            Else
                MySteelCode = SteelCodes(29)
            End If


            Dim PlateThickness As Double
            Dim PlateWidth As Double = CI.ConnectorBeam.D
            Dim K As Double = 1.2

            'find strut or waler depth
            Dim MyS As Strut = If(S3.StrutSectionType = 1, P3.HydraulicStruts(S3.SP_Index).MainStrutSection, P3.Struts(S3.SP_Index))
            ' DW is the strut depth, or the flange width for a non-flat type 2 section.
            Dim DW As Double = MyS.BM.D
            Select Case MyS.BM.Type
                Case 2 'H-pile
                    If MyS.BM.IsFlat = False Then DW = MyS.BM.bf
                Case 0, 1 '<---- flat box or pipe
            End Select

            Dim Lbase As Double = CI.Stub_L * 2
            ' PlateThickness takes the smaller of ConnectorBeam.D and a 30-degree spread over
            ' twice the stub length plus DW. For example, Stub_L = 0.5 and DW = 1 give 1 * 0.577 +
            ' 1 ≈ 1.577, so a D of 1.2 wins.
            Dim SplateGusset As Double = Lbase * Math.Tan(RAD(30.0)) + DW
            PlateThickness = Math.Min(PlateWidth, SplateGusset)

            'find beam properties
            Dim ThetaStrut As Double = RAD(CI.AngHOR)

            'find length of buckling
            Dim StubLb As Double = CI.ReturnDistanceForStub(MyI, S3, P3)

            Dim MySB As New Beam_Check
            ' Every buckling length is the stub distance from ReturnDistanceForStub.
            MySB.Lb = StubLb 'non braced length
            MySB.Ly = StubLb 'unsupported length for lateral torsional buckling
            MySB.Lx = StubLb 'unbraced length along major axis

            MySB.Kx = K
            MySB.Ky = K

            Dim MySCcalc As New SteelBeamCalculator
            Dim XML0 As New MyXML_Result
            Dim BM0 As SteelBeam = MyS.BM
            ' BM0 starts from the strut section and takes the connector web thickness, the
            ' connector yield, the first steel's E and then the plate properties from
            ' SetPlateBeamProperties before the strength call.
            BM0.tw = CI.ConnectorBeam.tw
            BM0.Fy = CI.ConnectorBeam.Fy
            BM0.E = P3.Steel(0).E
            CI.SetPlateBeamProperties(BM0, PlateThickness, BM0.tw)
            GussetPlateCompressiveStrength = MySCcalc.GussetPlatePu_AISC_360_16(BM0, MySB, MySteelCode, MyI, IsASD, XML0)

        End Function

        ''' <summary>
        ''' Column strength of the connector beam itself over the stub distance, with K = 1.2 on
        ''' both axes and the same ASD or LRFD code choice as the gusset case.
        ''' </summary>
        Public Shared Function StubWbeamCompressiveStrength(ByRef CI As SteelConnectionInstance, ByRef S3 As Strut3DD,
                                                              ByRef MyI As ProjectInformation, ByRef IsASD As Boolean, ByRef P3 As Project3D_Deep) As Double
            '"Allowable Stress Design, December 15, 2015",© 2016 American Institute of Steel Construction,  Ch.15 Design of Connections,  Part 11.4.6,  page 11-30, equation 11-52
            Dim MySteelCode As Steel_Code
            If IsASD Then
                MySteelCode = SteelCodes(30)
            Else
                MySteelCode = SteelCodes(29)
            End If


            Dim PlateWidth As Double = CI.ConnectorBeam.D
            Dim K As Double = 1.2

            'find strut or waler depth
            Dim MyS As Strut = If(S3.StrutSectionType = 1, P3.HydraulicStruts(S3.SP_Index).MainStrutSection, P3.Struts(S3.SP_Index))
            Dim DW As Double = MyS.BM.D
            Select Case MyS.BM.Type
                Case 2 'H-pile
                    If MyS.BM.IsFlat = False Then DW = MyS.BM.bf
                Case 0, 1 '<---- flat box or pipe
            End Select

            'find beam properties
            Dim ThetaStrut As Double = RAD(CI.AngHOR)

            'find length of buckling
            Dim StubLb As Double = CI.ReturnDistanceForStub(MyI, S3, P3)

            Dim MySB As New Beam_Check
            MySB.Lb = StubLb 'non braced length
            MySB.Ly = StubLb 'unsupported length for lateral torsional buckling
            MySB.Lx = StubLb 'unbraced length along major axis

            MySB.Kx = K
            MySB.Ky = K

            Dim MySCcalc As New SteelBeamCalculator
            Dim XML0 As New MyXML_Result
            Dim BM0 As SteelBeam = CI.ConnectorBeam
            ' The connector beam takes the first steel's E before the strength call.
            BM0.E = P3.Steel(0).E
            Return MySCcalc.Pu_AISC_360_16(BM0, MySB, MySteelCode, MyI, IsASD, XML0)


        End Function


    End Class

    ''' <summary>
    ''' One stage's connection results, identified by Stage rather than by list position.
    ''' </summary>
    Public Class SteelConnectionDeepResults
        Public Stage As Integer
        Public RES As New SteelConnectionResults

        ''' <summary>
        ''' Linear search returning the first entry with a matching stage, or Nothing when none
        ''' matches or the list is null.
        ''' </summary>
        Public Shared Function ReturnBasedOnStageNumber(ByRef L As List(Of SteelConnectionDeepResults), ByRef MyN As Integer) As SteelConnectionDeepResults
            If L Is Nothing Then Return Nothing
            For Each MyL As SteelConnectionDeepResults In L
                If MyL.Stage = MyN Then Return MyL
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' ReadXML reads back the Stage element and an element named RES, which is the name passed
        ''' to RES.WriteToXML here, so the two must stay in step.
        ''' </summary>
        Public Sub WriteToXML(ByRef wn As Xml.XmlWriter, ByRef ID As String, Optional ByRef GENNAME As String = "SteelConnectionDeepResults")

            With wn
                .WriteStartElement(GENNAME)
                .WriteAttributeString("ID", ID)
                .WriteElementString("Stage", Me.Stage)

                Me.RES.WriteToXML(wn, "results", "RES")

                .WriteEndElement()
            End With

        End Sub

        Public Sub ReadXML(ByRef wn As Xml.XmlNodeList)
            For Each M As Xml.XmlNode In wn
                Select Case M.LocalName
                    Case "Stage"
                        ' Relies on VB's implicit string-to-Integer conversion, which uses the
                        ' current culture and throws on non-numeric text.
                        Me.Stage = M.InnerText
                    Case "RES"
                        Me.RES.readxml(M.ChildNodes)

                End Select
            Next

        End Sub
    End Class

End Module
End Namespace
