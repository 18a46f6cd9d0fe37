' Hit-tests one mouse position in the 2D section drawing against the items of a design section and
' reacts to the current click. The section searched is chosen first: the passed section, its
' parent from GetMyDSparent, or the passed one again when it is calculated. The stage index always
' comes from the passed section. Position and click arrive through form-level state rather than
' arguments: MouseCur gives the pixel position, Xcur and Zcur are handed to the first detectors
' and read by later checks, and UserDoubleClick, ButtonIsLeft and ButtonIsRight describe the
' click. Results leave the same way: a label in status panel 4, selection fields such as
' CurrentItemType, CurrentItemIndex, CurrentSupport or CurrentFooting that the context menus read,
' and UpdateGenTreeNow, which triggers one repaint before the click flags are cleared. Most checks
' read the section's own lists, while point loads, vehicles, uniform area surcharges, footings and
' buildings come from project-wide lists on P3.
Imports System.ComponentModel
Imports System.Net.Mime.MediaTypeNames
Imports System.Windows.Forms.ComponentModel.Com2Interop
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports Clipper2Lib
Imports DEEPEX2014.MOD_CreateSections
Imports DEEPEX2014.MOD_DrawDeepEX2D
Imports DevExpress.XtraReports.Parameters

Namespace DEEPEX2014
Partial Public Class FormMainNew

    ''' <summary>
    ''' Hit-tests the section view at MouseCur and writes a description of the first item found to
    ''' status panel 4. The checks form one priority chain. Each item type is tried only when every
    ''' earlier one missed, and a hit ends the search with GoTo skiphere. Where items overlap, the
    ''' earlier check wins, so moving a block changes which item the user gets. A left double-click
    ''' opens the item's editor and a right-click opens its context menu. SelectedItemChanged is
    ''' handed to the detectors and is ByRef, so changes made there reach the caller.
    ''' </summary>
    Private Sub DetectMouseIsOver(ByRef nDESmodel As Int32,
                                  ByRef SelectedItemChanged As Boolean,
                                  ByRef P3 As Project3D_Deep)
        ' c receives the index returned by each detector in turn and is overwritten by the next
        ' one, with a negative value meaning a miss. d first holds the wale beam index and is
        ' later reused for the wall found under a wall element. b holds the FE section line index
        ' chosen from several hits.
        Dim b, c, d As Int32
        ' r is the text for the status panel. Most hits replace it with a fresh label. The support
        ' force, the flat-water level and the wall moment texts are appended to a label already in
        ' r.
        Dim r As String = ""
        ' TRms is filled by the footing and train detectors with every matching index, and its
        ' upper bound decides between one item and several. VC and PT0 are filled by the poly-line
        ' detectors, and only element 0 of each is read. t records whether a train was hit.
        Dim TRms() As Integer, VC() As Integer, PT0() As Integer, t As Boolean
        ' i carries the point index handed to EditPoint, j receives CurrentGenMenuCommand after a
        ' general menu is shown, and k is the water custom-surface point. its holds the hydraulic
        ' fracture lines hit. bFound is handed to the support editor and is not assigned before
        ' that.
        Dim i, j, k As Integer, its As List(Of Integer), bFound As Boolean = False
        ' PTstart is the point index on the auto slope search start line; when it is zero or more
        ' it is read as PT(PTstart).
        Dim PTstart As Integer
        ' The stage index comes from the section passed in, even when detection switches to its
        ' parent below. The parent is therefore queried at the child's current stage index.
        Dim nStage As Integer = P3.DesignSections(nDESmodel).StageCur
        ' Show_Slice_Results starts False on every call and changes only when one of the slice
        ' prompts is answered.
        Dim Show_Slice_Results As Boolean = False
        ' SectionCur stays -1 when the zoom check jumps out, and nothing after skiphere reads it.
        Dim SectionCur As Integer = -1
        ' IsTopoItemInPolyLine is shared by the layer line, FE section, custom slope, auto-search
        ' start, pore pressure and stage surface checks. Each check that tests it assigns it first
        ' from its own detector, so a result from one check is not mistaken for a hit in the next.
        Dim IsTopoItemInPolyLine As Boolean = False
        Dim nsec As Integer = nDESmodel
        ' A negative result means the section has no parent, and the section itself is searched.
        nsec = GetMyDSparent(P3.DesignSections, nsec)
        If nsec < 0 Then
            nsec = nDESmodel
        End If
        ' A calculated section always shows its own items. This overrides the parent chosen above.
        If P3.DesignSections(nDESmodel).IsCalculated Then
            nsec = nDESmodel 'IF SECTION IS CALCULATED NEVER SELECT PARENT
        End If
        ' ResetClicks is consumed once: the click counter goes back to -1 and the view is redrawn
        ' before any detection.
        If DrawDeepEX2D.ResetClicks Then
            ClickIs = -1
            DrawDeepEX2D.ResetClicks = False
            ' DrawRoutines123 runs before the Try. An exception from it is not caught here and
            ' leaves the method before the click flags at the end are cleared.
            DrawRoutines123()
        End If
        ' Everything from here to skiphere sits inside this Try. A GoTo from any nesting depth
        ' lands on skiphere inside the same Try, so the panel write is covered as well.
        Try
            ' While zooming nothing is detected. r is still empty, so the panel is cleared, and
            ' the click flags are still reset at the end.
            If UserIsZooming Then 'prevent detection when user is zooming
                GoTo skiphere
            End If
            ' From here on every check uses SectionCur; only nStage still comes from nDESmodel.
            SectionCur = nsec

            ' limYmin and limYmax span the wall length centred on its Y; for Y = 20 and L = 10
            ' they are 15 and 25. They are recomputed on every call before detection.
            limYmin = P3.DesignSections(SectionCur).Staging(0).MyWall.Y - P3.DesignSections(SectionCur).Staging(0).MyWall.L * 0.5
            limYmax = P3.DesignSections(SectionCur).Staging(0).MyWall.Y + P3.DesignSections(SectionCur).Staging(0).MyWall.L * 0.5
            'Try to detect item
            With P3.DesignSections(SectionCur).Staging(0)
                ' Left-side surface points of wall 0 are tested first, so a surface point wins
                ' over anything drawn at the same place.
                c = MOD_NewDrawingFunctions.DetectStagePointLpixel(.S(nStage), MouseCur.X, MouseCur.Y, SelectedItemChanged, Xcur, Zcur)
                If c >= 0 Then
                    r = "Surface point L:" & c
                Else
                    ' With a second wall, the right side of wall 0 is the ground between the
                    ' walls, hence the label C instead of R.
                    c = MOD_NewDrawingFunctions.DetectStagePointRpixel(.S(nStage), MouseCur.X, MouseCur.Y, SelectedItemChanged, Xcur, Zcur)
                    If c >= 0 Then
                        If Not P3.DesignSections(SectionCur).UseRightWall Then
                            r = "Surface point R:" & c
                        Else
                            r = "Surface point C:" & c
                        End If
                    Else
                        ' Additional walls are Staging(1) to Staging(GetNumberOfWalls), and their
                        ' right-side points are labelled R. Staging must hold an entry for each of
                        ' these indices.
                        If P3.DesignSections(SectionCur).UseRightWall Then
                            ' The loop declares n itself. With two extra walls, Staging(1) and
                            ' then Staging(2) are tested and the first hit jumps out. With none,
                            ' the body never runs and the wale beam check follows.
                            Dim wallCount As Int32 = P3.DesignSections(SectionCur).GetNumberOfWalls
                            For n = 1 To wallCount
                                c = MOD_NewDrawingFunctions.DetectStagePointRpixel(P3.DesignSections(SectionCur).Staging(n).S(nStage), MouseCur.X, MouseCur.Y, SelectedItemChanged, Xcur, Zcur)
                                If c >= 0 Then
                                    r = "Surface point R:" & c
                                    GoTo skiphere
                                End If

                            Next
                        End If
                        ' From the surface points down to the supports, the checks are nested in
                        ' If/Else blocks, so a hit there needs no GoTo: every later check sits in
                        ' an Else that is skipped. From soil nails on, the checks run one after
                        ' another, and each hit must jump to skiphere itself.
                        d = MOD_NewDrawingFunctions.DetectWaleBeamPixel(P3.DesignSections(SectionCur).WaleBeams, MouseCur.X, MouseCur.Y, SelectedItemChanged)
                        If d >= 0 Then
                            ' z is rounded to three decimals, so a beam named W1 at z = 12.34567
                            ' reads "Wale beam W1, z= 12.346".
                            r = "Wale beam " &
                                P3.DesignSections(SectionCur).WaleBeams(d).Name &
                                ", z= " &
                                Math.Round(P3.DesignSections(SectionCur).WaleBeams(d).z, 3)
                            ' A wale beam has no right-click branch, so a right-click on it shows
                            ' no menu and falls through to skiphere.
                            If UserDoubleClick And ButtonIsLeft Then
                                Dim frmWaleBeam As New frm_Walebeam(P3.DesignSections(SectionCur).WaleBeams(d), d)
                                ' A confirmed edit sets UpdateGenTreeNow, so the view is repainted
                                ' at the end of the call.
                                If frmWaleBeam.getvals Then
                                    UpdateGenTreeNow = True 'check for errors
                                End If
                                ' UserDoubleClick is cleared whether or not the editor reported a
                                ' change.
                                UserDoubleClick = False
                            End If
                        Else
                            ' Topo points are tested before graphs and sensors, and the first
                            ' index returned is used.
                            Dim o As List(Of Integer) = TopoUpdateDetectionPathStatus(MouseCur.X, MouseCur.Y, SelectedItemChanged)
                            If o.Count > 0 Then
                                r = "Topopoint " & P3.DesignSections(SectionCur).TopoConnects.TopoContain.Items(o(0)).Name
                                ' The topo point editor gets the site from
                                ' MOD_InclinoViewer.MySite, the section's TopoConnects and the
                                ' first index hit. The flag is cleared before the form is created,
                                ' and UpdateGenTreeNow is not set on this path.
                                If UserDoubleClick And ButtonIsLeft Then
                                    UserDoubleClick = False
                                    Dim frmTopoDS As New FRM_TopoPointConnector(MOD_InclinoViewer.MySite, P3.DesignSections(SectionCur).TopoConnects, o(0))
                                End If
                            Else
                                'Check graphs
                                Dim p As List(Of Integer) = MOD_GraphContainer.GraphContainer.GraphsContainerDetectionPathStatus(MouseCur.X, MouseCur.Y, P3.DesignSections(SectionCur).TopoConnects.MyGraphs, False)
                                If p.Count > 0 Then
                                    r = "Graph displacement vs. time"
                                    If UserDoubleClick And ButtonIsLeft Then
                                        UserDoubleClick = False
                                        ' The graph editor is given the first graph hit and the
                                        ' project's GeneralInfo.
                                        Dim frmGraphContainer As New FRM_GraphContainer(P3.DesignSections(SectionCur).TopoConnects.MyGraphs(p(0)), P3.GeneralInfo)
                                        If frmGraphContainer.GetVals Then
                                        End If
                                    End If
                                Else
                                    ' Sensor connectors and sensor graphs are only labelled; they
                                    ' have no editor or menu here.
                                    Dim q As List(Of Integer) = SensorConnectUpdateDetectionPathStatus(MouseCur.X, MouseCur.Y, P3.DesignSections(SectionCur), False)
                                    If q.Count > 0 Then
                                        r = "Sensor connector"
                                    Else
                                        Dim sensorGraphs As List(Of Integer) = SensorConnectGraphContainedPathStatus(MouseCur.X, MouseCur.Y, P3.DesignSections(SectionCur), False)
                                        If sensorGraphs.Count > 0 Then
                                            r = "Sensor graph vs. time"
                                        Else
                                            ' The heel block detector takes the whole section, and
                                            ' its result indexes the section's HeelBlocks list.
                                            c = DetectHeelBlocksPixel(P3.DesignSections(SectionCur), MouseCur.X, MouseCur.Y, SelectedItemChanged)
                                            If c >= 0 Then
                                                ' Index and name form the label, so block 1 named HB
                                                ' reads "Heelblock 1: HB".
                                                r = "Heelblock " & c & ": " & P3.DesignSections(SectionCur).HeelBlocks(c).Name
                                                If UserDoubleClick And ButtonIsLeft Then
                                                    ' The heel block editor receives the block, the
                                                    ' section index, nStage and the block index.
                                                    Dim frmHeelBlock As New FRM_HeelBlocks(P3.DesignSections(SectionCur).HeelBlocks(c), SectionCur, nStage, c)
                                                    ' The double-click flag is cleared here only when
                                                    ' the editor returns True. Otherwise the right-click
                                                    ' check below still runs, and the flag is cleared on
                                                    ' exit anyway.
                                                    If frmHeelBlock.GetVals Then
                                                        UserDoubleClick = False
                                                        UpdateGenTreeNow = True
                                                        GoTo skiphere
                                                    End If
                                                End If
                                                ' CurrentGenMenuCommand is set to -1 before the
                                                ' general menu opens, and the Tag is reset to 0.
                                                ' CurrentItemType and CurrentItemIndex tell the
                                                ' menu's commands which item they apply to. The
                                                ' numeric types used along this chain (0 point load,
                                                ' 1 vehicle, 2 area surcharge, 3 soil nail, 4 wall
                                                ' element, 5 wall, 6 facing, 7 reinforcement, 8
                                                ' moment load, 9 MSE wall, 16 train) must match what
                                                ' those commands expect.
                                                If ButtonIsRight Then
                                                    CurrentGenMenuCommand = -1
                                                    GeneralActMenu.Tag = 0
                                                    CurrentItemType = SEL_ITEM_HEELBLOCK
                                                    CurrentItemIndex = c
                                                    GeneralActMenu.Show(Me, MouseCur)
                                                    j = CurrentGenMenuCommand
                                                End If
                                            Else
                                                ' isCorner starts False for each support hit and
                                                ' turns True only in the strut case below.
                                                c = MOD_NewDrawingFunctions.DetectSupportPixel(P3.DesignSections(SectionCur).Supports, MouseCur.X, MouseCur.Y, SelectedItemChanged)
                                                Dim isCorner As Boolean = False
                                                If c >= 0 Then
                                                    ' Type selects both the label and the project-wide
                                                    ' list that Index points into. 0 is a tieback or
                                                    ' helical anchor, 1 a strut, 2 a raker and 3 a slab.
                                                    ' 4 to 6 have fixed labels, and 7 is a pile section.
                                                    ' Index is never an index into the section's own
                                                    ' lists.
                                                    Select Case P3.DesignSections(SectionCur).Supports(c).Type
                                                        Case 0
                                                            If Not P3.DesignSections(SectionCur).Supports(c).IsHelicalAnchor Then
                                                                ' When IsHelicalAnchor is False, the anchor's name
                                                                ' is read from P3.Tiebacks; otherwise the same Index
                                                                ' is read from P3.HelicalAnchors.
                                                                r = P3.Tiebacks(P3.DesignSections(SectionCur).Supports(c).Index).Name
                                                            Else
                                                                r = P3.HelicalAnchors(P3.DesignSections(SectionCur).Supports(c).Index).Name
                                                            End If
                                                        Case 1
                                                            ' StrutSectionType selects the list that Index
                                                            ' refers to: 0 P3.Struts, 1 P3.HydraulicStruts, 2
                                                            ' P3.TimberStrutSections. Only the steel list knows
                                                            ' about double members.
                                                            Select Case P3.DesignSections(SectionCur).Supports(c).StrutSectionType
                                                                Case 0
                                                                    r = P3.Struts(P3.DesignSections(SectionCur).Supports(c).Index).Name
                                                                    ' A doubled steel member wraps the name, so strut S1
                                                                    ' becomes "2x(S1)".
                                                                    If P3.Struts(P3.DesignSections(SectionCur).Supports(c).Index).IsDoubleMember Then
                                                                        r = "2x(" & r & ")"
                                                                    End If
                                                                Case 1
                                                                    r = P3.HydraulicStruts(P3.DesignSections(SectionCur).Supports(c).Index).Name
                                                                Case 2
                                                                    r = P3.TimberStrutSections(P3.DesignSections(SectionCur).Supports(c).Index).Name
                                                            End Select
                                                            ' Only struts get the option to connect to another
                                                            ' wall, and only when the section has walls beyond
                                                            ' wall 0. isCorner sets the visibility of that menu
                                                            ' item when the right-click menu opens.
                                                            If P3.DesignSections(SectionCur).GetNumberOfWalls > 0 Then
                                                                isCorner = True
                                                            End If
                                                        Case 2
                                                            Select Case P3.DesignSections(SectionCur).Supports(c).StrutSectionType
                                                                Case 0
                                                                    ' Rakers reuse the strut lists and the
                                                                    ' StrutSectionType codes. Steel and hydraulic rakers
                                                                    ' get the "Raker " prefix, a doubled steel raker
                                                                    ' reads "2x(Raker S1)", and the timber case shows
                                                                    ' the section name alone.
                                                                    r = "Raker " & P3.Struts(P3.DesignSections(SectionCur).Supports(c).Index).Name
                                                                    If P3.Struts(P3.DesignSections(SectionCur).Supports(c).Index).IsDoubleMember Then
                                                                        r = "2x(" & r & ")"
                                                                    End If
                                                                Case 1
                                                                    r = "Raker " & P3.HydraulicStruts(P3.DesignSections(SectionCur).Supports(c).Index).Name
                                                                Case 2
                                                                    r = P3.TimberStrutSections(P3.DesignSections(SectionCur).Supports(c).Index).Name
                                                            End Select
                                                        Case 3
                                                            r = P3.Slabs(P3.DesignSections(SectionCur).Supports(c).Index).Name
                                                        Case 4
                                                            r = "Fixed Reaction"
                                                        Case 5
                                                            r = "Spring Reaction"
                                                        Case 6
                                                            r = "Wale support"
                                                        Case 7
                                                            ' A pile support reads its name from
                                                            ' P3.NonHelicalSections.
                                                            r = "Pile support, " & P3.NonHelicalSections(P3.DesignSections(SectionCur).Supports(c).Index).Name
                                                    End Select
                                                    ' The support index leads the label, so support 2
                                                    ' named S1 reads "Support 2: S1". A Type outside 0
                                                    ' to 7 leaves r empty, which gives "Support 2: ".
                                                    r = "Support " & c & ": " & r
                                                    ' The force text is optional. An exception from Fx
                                                    ' or S leaves the "Support c: name" part of r in
                                                    ' place. The second value is Fx divided by S; Fx =
                                                    ' 120 and S = 8 give "R= 120 k = 15 klf" in imperial
                                                    ' units. A zero S gives Infinity rather than an
                                                    ' exception, because / is floating-point division in
                                                    ' Visual Basic.
                                                    Try
                                                        ' Only the Imperial and SI cases append a force, and
                                                        ' any other unit system leaves the label without
                                                        ' one. Fx is read at nStage and rounded to one
                                                        ' decimal.
                                                        Select Case P3.DesignSections(SectionCur).MyInfo.UnitSystem
                                                            Case UnitsType.Imperial
                                                                r &= " R= " & Math.Round(P3.DesignSections(SectionCur).Supports(c).Fx(nStage), 1) & " k = " & Math.Round(P3.DesignSections(SectionCur).Supports(c).Fx(nStage) / P3.DesignSections(SectionCur).Supports(c).S, 2) & " klf"
                                                            Case UnitsType.SI
                                                                r &= " R= " & Math.Round(P3.DesignSections(SectionCur).Supports(c).Fx(nStage), 1) & " kN = " & Math.Round(P3.DesignSections(SectionCur).Supports(c).Fx(nStage) / P3.DesignSections(SectionCur).Supports(c).S, 2) & " kN/m"
                                                        End Select
                                                    Catch ex As Exception

                                                    End Try
                                                    ' Supports and support elements share SupportMenu.
                                                    ' Exactly one of CurrentSupport and
                                                    ' CurrentSupportElement holds a valid index, and the
                                                    ' other is -1. That tells the menu which kind of
                                                    ' item it acts on.
                                                    If ButtonIsRight Then
                                                        CurrentSupport = c
                                                        CurrentSupportElement = -1
                                                        MNU_ConnectSupportToOtherWall.Visible = isCorner
                                                        SupportMenu.Show(Me, MouseCur)
                                                    End If
                                                    ' The support editor receives c, the section's
                                                    ' StageCur, SectionCur and bFound. UpdateGenTreeNow
                                                    ' is set without any result being read back from the
                                                    ' form.
                                                    If UserDoubleClick And ButtonIsLeft Then
                                                        ' The support editor works at the section's current
                                                        ' stage; bFound is still False at this point.
                                                        Dim frmSupportMod As New FRM_ModSupport(c, P3.DesignSections(SectionCur).StageCur, SectionCur, bFound)
                                                        UpdateGenTreeNow = True 'check for errors
                                                        UserDoubleClick = False
                                                    End If
                                                Else
                                                    ' Each of the following checks sits in its own Try.
                                                    ' An exception there skips only that item type, and
                                                    ' the search goes on with the next one.
                                                    Try
                                                        ' Soil nails, reinforcements and facings follow one
                                                        ' pattern. A hit sets the label, a right-click opens
                                                        ' the general menu for that item, and the search
                                                        ' ends whether or not a button was pressed. None of
                                                        ' the three opens an editor on a double-click here.
                                                        c = MOD_NewDrawingFunctions.DetectSoilNailPixel(P3.DesignSections(SectionCur).SoilNails, MouseCur.X, MouseCur.Y, SelectedItemChanged)
                                                        If c >= 0 Then
                                                            Select Case c
                                                                Case -1
                                                                Case Is >= 0
                                                                    r = "Soil nail " &
                                                                        c
                                                                    If ButtonIsRight Then
                                                                        CurrentGenMenuCommand = -1
                                                                        GeneralActMenu.Tag = 0
                                                                        CurrentItemType = 3
                                                                        CurrentItemIndex = c
                                                                        GeneralActMenu.Show(Me, MouseCur)
                                                                        j = CurrentGenMenuCommand
                                                                    End If
                                                                    GoTo skiphere
                                                            End Select
                                                        End If
                                                    Catch ex As Exception

                                                    End Try
                                                    Try
                                                        ' Reinforcements are tested only after every soil
                                                        ' nail has missed, so a nail drawn over a
                                                        ' reinforcement is the one reported.
                                                        c = MOD_NewDrawingFunctions.DetectSoilReinforcementPixel(P3.DesignSections(SectionCur).SoilReinforcements, MouseCur.X, MouseCur.Y, SelectedItemChanged)
                                                        If c >= 0 Then
                                                            Select Case c
                                                                Case -1
                                                                Case Is >= 0
                                                                    r = "Soil reinforcement " &
                                                                        c
                                                                    If ButtonIsRight Then
                                                                        CurrentGenMenuCommand = -1
                                                                        GeneralActMenu.Tag = 0
                                                                        CurrentItemType = 7
                                                                        CurrentItemIndex = c
                                                                        GeneralActMenu.Show(Me, MouseCur)
                                                                        j = CurrentGenMenuCommand
                                                                    End If
                                                                    GoTo skiphere
                                                            End Select
                                                        End If
                                                    Catch ex As Exception

                                                    End Try
                                                    Try
                                                        ' Facings are tested third. A facing under a nail or
                                                        ' a reinforcement is reached only where those two
                                                        ' miss.
                                                        c = MOD_NewDrawingFunctions.DetectSoilNailFacingPixel(P3.DesignSections(SectionCur).SoilNailFacings, MouseCur.X, MouseCur.Y, SelectedItemChanged)
                                                        If c >= 0 Then
                                                            Select Case c
                                                                Case -1
                                                                Case Is >= 0
                                                                    r = "Soil nail facing " &
                                                                        c
                                                                    If ButtonIsRight Then
                                                                        CurrentGenMenuCommand = -1
                                                                        GeneralActMenu.Tag = 0
                                                                        CurrentItemType = 6
                                                                        CurrentItemIndex = c
                                                                        GeneralActMenu.Show(Me, MouseCur)
                                                                        j = CurrentGenMenuCommand
                                                                    End If
                                                                    GoTo skiphere
                                                            End Select
                                                        End If
                                                    Catch ex As Exception

                                                    End Try
                                                    Try
                                                        ' The line load result has no If guard. -1 falls
                                                        ' into the empty Case, and any other negative value
                                                        ' matches no Case, so both go on to the moment
                                                        ' loads.
                                                        c = MOD_NewDrawingFunctions.DetectLineLoadPixel(P3.DesignSections(SectionCur).LineLoads, MouseCur.X, MouseCur.Y, SelectedItemChanged)
                                                        Select Case c
                                                            Case -1
                                                            Case Is >= 0
                                                                ' For c = 4, IsSurface True with IsOnWall False
                                                                ' gives "Surface Line load: 4", and both False gives
                                                                ' "Line load: 4".
                                                                If P3.DesignSections(SectionCur).LineLoads(c).IsSurface Then
                                                                    r = "Surface Line load: " &
                                                                        c
                                                                End If
                                                                ' The three label tests do not exclude each other. A
                                                                ' load flagged both surface and on-wall ends up
                                                                ' labelled as a wall line load, because that test
                                                                ' runs last.
                                                                If Not P3.DesignSections(SectionCur).LineLoads(c).IsSurface And Not P3.DesignSections(SectionCur).LineLoads(c).IsOnWall Then
                                                                    r = "Line load: " &
                                                                        c
                                                                End If
                                                                If P3.DesignSections(SectionCur).LineLoads(c).IsOnWall Then
                                                                    r = "Wall Line load: " &
                                                                        c
                                                                End If
                                                                ' The line load editor receives the load index, the
                                                                ' section's StageCur and SectionCur. The
                                                                ' double-click is handled before the right-click
                                                                ' check and ends the search at once.
                                                                If UserDoubleClick And ButtonIsLeft Then
                                                                    Dim frmLineLoad As New FRM_EditLineLoad(c, P3.DesignSections(SectionCur).StageCur, SectionCur)
                                                                    UpdateGenTreeNow = True
                                                                    UserDoubleClick = False
                                                                    GoTo skiphere
                                                                End If
                                                                If ButtonIsRight Then  'display menu for line loads
                                                                    ' CurrentLineLoad tells LineLoadMenu which load it
                                                                    ' acts on; the general menu fields are not touched
                                                                    ' here.
                                                                    CurrentLineLoad = c
                                                                    LineLoadMenu.Show(Me, MouseCur)
                                                                End If
                                                                ' Any line-load hit ends the search, whether or not
                                                                ' a button was pressed.
                                                                GoTo skiphere
                                                        End Select
                                                    Catch ex As Exception
                                                    End Try

                                                    Try
                                                        c = MOD_NewDrawingFunctions.DetectMomentLoadPixel(P3.DesignSections(SectionCur).MomentLoads, MouseCur.X, MouseCur.Y, SelectedItemChanged)
                                                        ' Hovering over a moment load sets r but does not
                                                        ' end the search. A point load, a surcharge miss or
                                                        ' a later item at the same spot replaces the label.
                                                        If c >= 0 Then
                                                            r = "Moment load: " & c
                                                            ' The moment load editor receives the load index,
                                                            ' StageCur and SectionCur, and ClickIs is set to 0
                                                            ' after it, as in the right-click branch.
                                                            If UserDoubleClick And ButtonIsLeft Then
                                                                Dim frmMomentLoadMod As New FRM_MomentLoad(c, P3.DesignSections(SectionCur).StageCur, SectionCur)
                                                                UpdateGenTreeNow = True 'check for errors
                                                                UserDoubleClick = False 'reset
                                                                ClickIs = 0
                                                                GoTo skiphere
                                                            End If
                                                            ' A right-click on a moment load clears
                                                            ' ButtonIsRight and ClickIs here. It also requests a
                                                            ' repaint through UpdateGenTreeNow, unlike the other
                                                            ' general-menu items.
                                                            If ButtonIsRight Then
                                                                ' Unlike the soil nail branch, CurrentGenMenuCommand
                                                                ' and the menu Tag are not reset before this Show,
                                                                ' so they keep the values left by the previous menu.
                                                                CurrentItemType = 8
                                                                CurrentItemIndex = c
                                                                GeneralActMenu.Show(Me, MouseCur)
                                                                j = CurrentGenMenuCommand
                                                                ButtonIsRight = False
                                                                ClickIs = 0
                                                                UpdateGenTreeNow = True
                                                                GoTo skiphere
                                                            End If
                                                        End If
                                                    Catch ex As Exception
                                                    End Try


                                                    ' Point loads, vehicles, uniform area surcharges,
                                                    ' surcharges, walls, MSE walls and borings are
                                                    ' tested outside an inner Try. An exception there
                                                    ' goes to the outer Catch, which also skips the
                                                    ' status update. The panel then keeps its previous
                                                    ' text, and every later check is skipped for this
                                                    ' call.
                                                    c = MOD_NewDrawingFunctions.DetectPointLoadPixel(P3.PointLoads, MouseCur.X, MouseCur.Y, SelectedItemChanged)
                                                    ' A point load hit ends the search on every path: a
                                                    ' double-click opens the editor, a right-click opens
                                                    ' the general menu with type 0, and a plain hover
                                                    ' still jumps to skiphere.
                                                    Select Case c
                                                        Case -1
                                                        Case Is >= 0
                                                            r = "Point load: " & c
                                                            ' The point load editor receives the load index and
                                                            ' the section's StageCur; no section index is
                                                            ' passed.
                                                            If UserDoubleClick And ButtonIsLeft Then
                                                                ' Point loads belong to the project, not the
                                                                ' section, so c indexes P3.PointLoads.
                                                                Dim F3DPL_LI As New FRM_3DPointLoads(c, P3.DesignSections(SectionCur).StageCur)
                                                                UpdateGenTreeNow = True
                                                                UserDoubleClick = False
                                                                GoTo skiphere
                                                            ElseIf ButtonIsRight Then
                                                                CurrentGenMenuCommand = -1
                                                                GeneralActMenu.Tag = 0
                                                                CurrentItemType = 0
                                                                CurrentItemIndex = c
                                                                GeneralActMenu.Show(Me, MouseCur)
                                                                j = CurrentGenMenuCommand
                                                            End If
                                                            GoTo skiphere
                                                    End Select


                                                    Try
                                                        ' c is set to -1 first, so it still reads as a miss
                                                        ' if the detector throws before c is assigned.
                                                        c = -1
                                                        c = MOD_NewDrawingFunctions.DetectPrescribedLoadsPixel(P3.DesignSections(SectionCur).PrescribedLoads, MouseCur.X, MouseCur.Y, SelectedItemChanged)
                                                        If c >= 0 Then
                                                            ' For c = 3 the label is "Prescribed:  3", with two
                                                            ' spaces after the colon because a separate " " is
                                                            ' joined in.
                                                            r = "Prescribed: " &
                                                                " " &
                                                                c
                                                            ' A double-click opens the editor but neither clears
                                                            ' UserDoubleClick nor sets UpdateGenTreeNow here.
                                                            ' The flag reset at the end clears it.
                                                            If UserDoubleClick And ButtonIsLeft Then
                                                                ' The prescribed-load editor gets the load's own
                                                                ' wall index and elevation.
                                                                Dim frmPrescribed As New FRM_Prescribed(c, P3.DesignSections(SectionCur).StageCur, P3.DesignSections(SectionCur).PrescribedLoads(c).WallIndex, P3.DesignSections(SectionCur).PrescribedLoads(c).Z, SectionCur)
                                                            End If
                                                            If ButtonIsRight Then
                                                                CurrentGenMenuCommand = -1
                                                                GeneralActMenu.Tag = 0
                                                                CurrentItemType = SEL_ITEM_PRESCRIBED
                                                                CurrentItemIndex = c
                                                                GeneralActMenu.Show(Me, MouseCur)
                                                                j = CurrentGenMenuCommand
                                                            End If
                                                            ' Any prescribed load hit ends the search, a plain
                                                            ' hover included.
                                                            GoTo skiphere
                                                        End If
                                                    Catch ex As Exception
                                                    End Try

                                                    ' From here on a surcharge miss leaves r as a single
                                                    ' space. The panel is then blanked with " " unless a
                                                    ' later check writes its own text.
                                                    c = MOD_NewDrawingFunctions.DetectSurchargePixel(P3.DesignSections(SectionCur).Surcharges, MouseCur.X, MouseCur.Y, SelectedItemChanged)
                                                    Select Case c
                                                        Case -1
                                                            r = " "
                                                        Case Is >= 0


                                                            r = "Surcharge: " & c
                                                            If UserDoubleClick And ButtonIsLeft Then
                                                                ' The surface load editor receives the surcharge
                                                                ' index, StageCur and SectionCur. Only a True
                                                                ' GetValues requests the repaint, but the search
                                                                ' ends either way.
                                                                Dim FRM_EditLineLoad As New FRM_EditSurfaceLoad(c, P3.DesignSections(SectionCur).StageCur, SectionCur)
                                                                If FRM_EditLineLoad.GetValues Then
                                                                    UpdateGenTreeNow = True
                                                                End If
                                                                GoTo skiphere
                                                            End If
                                                            If ButtonIsRight Then
                                                                ' CurrentSurcharge is the index that SurchargeMenu
                                                                ' acts on.
                                                                CurrentSurcharge = c
                                                                SurchargeMenu.Show(Me, MouseCur)
                                                            End If
                                                            GoTo skiphere
                                                    End Select
                                                    'FOOTINGS
                                                    Dim IsFooting As Boolean = False
                                                    Try
                                                        ' Footings take precedence over vehicles and come
                                                        ' back in TRms. An upper bound of 0 means one
                                                        ' footing, which is named and can get the footing
                                                        ' menu. An upper bound above 0 means several
                                                        ' overlap, and only a notice is shown with no menu.
                                                        IsFooting = MOD_NewDrawingFunctions.DetectFootingsPixel(TRms, nStage, MouseCur.X, MouseCur.Y, P3.DesignSections(SectionCur), SelectedItemChanged, MOD_3D_Project.Project3D)
                                                        If IsFooting Then
                                                            ' GetUpperBound(0) is the element count minus one:
                                                            ' two footings give 1 and the notice, and one
                                                            ' footing gives 0 and its name. An empty array gives
                                                            ' -1 and falls through to the vehicles. A TRms still
                                                            ' holding Nothing throws, which this Try catches
                                                            ' before the vehicles are tried.
                                                            If TRms.GetUpperBound(0) > 0 Then
                                                                r = " Multiple footings at these coordinates"
                                                                GoTo skiphere
                                                            ElseIf TRms.GetUpperBound(0) = 0 Then
                                                                ' TRms(0) indexes the project list P3.Footings.
                                                                ' CurrentFooting is set on a plain hover too, before
                                                                ' the right-click test.
                                                                r = P3.Footings(TRms(0)).Name
                                                                CurrentFooting = TRms(0)
                                                                If ButtonIsRight Then
                                                                    FootingMenu.Show(Me, MouseCur)
                                                                End If
                                                                GoTo skiphere
                                                            End If

                                                        End If
                                                    Catch ex As Exception
                                                    End Try
                                                    'Try vehicles
                                                    c = MOD_NewDrawingFunctions.DetectVehiclesPixel(P3.Vehicles, MouseCur.X, MouseCur.Y, SelectedItemChanged)
                                                    Select Case c
                                                        Case -1
                                                        Case Is >= 0
                                                            ' c = 0 on a vehicle named V1 reads "Vehicle: 0,
                                                            ' V1".
                                                            r = "Vehicle: " & c & ", " & P3.Vehicles(c).name
                                                            If UserDoubleClick And ButtonIsLeft Then
                                                                ' The vehicle editor receives the last stage index,
                                                                ' Staging(0).S.Count - 1; with five stages that is
                                                                ' 4. The area surcharge editor below gets the same
                                                                ' value.
                                                                Dim FRM_Plwalls As New FRM_Vehicles(c, P3.DesignSections(SectionCur).Staging(0).S.Count - 1)
                                                                UpdateGenTreeNow = True
                                                                UserDoubleClick = False
                                                                GoTo skiphere
                                                            End If
                                                            If ButtonIsRight Then
                                                                CurrentGenMenuCommand = -1
                                                                GeneralActMenu.Tag = 0
                                                                CurrentItemType = 1
                                                                CurrentItemIndex = c
                                                                GeneralActMenu.Show(Me, MouseCur)
                                                                j = CurrentGenMenuCommand
                                                            End If
                                                            GoTo skiphere
                                                    End Select
                                                    'Try 3DAreaSurcharge
                                                    c = MOD_NewDrawingFunctions.DetectUniformAreaPixel(P3.UniformAreaSurcharges, MouseCur.X, MouseCur.Y, SelectedItemChanged)
                                                    Select Case c
                                                        Case -1
                                                        Case Is >= 0
                                                            r = "Uniform 3D Surcharge: " & c & ", " & P3.UniformAreaSurcharges(c).Name
                                                            If UserDoubleClick And ButtonIsLeft Then
                                                                Dim FRM_Plwalls As New FRM_AreaSurcharge(c, P3.DesignSections(SectionCur).Staging(0).S.Count - 1)
                                                                UpdateGenTreeNow = True
                                                                UserDoubleClick = False
                                                                GoTo skiphere
                                                            End If
                                                            If ButtonIsRight Then
                                                                CurrentGenMenuCommand = -1
                                                                GeneralActMenu.Tag = 0
                                                                CurrentItemType = 2
                                                                CurrentItemIndex = c
                                                                GeneralActMenu.Show(Me, MouseCur)
                                                                j = CurrentGenMenuCommand
                                                            End If
                                                            GoTo skiphere
                                                    End Select

                                                    'detect wall elements
                                                    With P3.DesignSections(SectionCur)
                                                        ' A wall element can lie on its wall. On a
                                                        ' right-click the wall at the same point is looked
                                                        ' up, and if there is one the user chooses. Yes sets
                                                        ' c to the wall index and jumps to EditWall inside
                                                        ' the wall's menu code. No shows the element menu.
                                                        c = MOD_NewDrawingFunctions.DetectWallElementPixels(P3.DesignSections(SectionCur), MouseCur.X, MouseCur.Y, SelectedItemChanged)
                                                        Select Case c
                                                            Case -1
                                                            Case Is >= 0
                                                                ' d is used only to offer the wall as an alternative
                                                                ' on a right-click.
                                                                d = MOD_NewDrawingFunctions.DetectWallPixels(P3.DesignSections(SectionCur), MouseCur.X, MouseCur.Y, SelectedItemChanged)
                                                                r = "Wall element: " & c & ", " & P3.DesignSections(SectionCur).WallElements(c).Name
                                                                If ButtonIsRight Then
                                                                    If d >= 0 Then
                                                                        r = "Wall element " & c & " and wall " & d & " coinside." & vbNewLine
                                                                        r &= "Would you like to edit the wall?"
                                                                        ' MsgBox returns the button pressed, and the
                                                                        ' comparison with vbYes turns it into the Boolean
                                                                        ' MSG_Result.
                                                                        Dim MSG_Result As Boolean = MsgBox(r, vbYesNo, "Two items at same coordinates") = vbYes
                                                                        If MSG_Result = True Then
                                                                            c = d
                                                                            GoTo EditWall
                                                                        End If
                                                                    End If
                                                                    ' Reached on No, or when no wall lies under the
                                                                    ' element. After a No, r still holds the question
                                                                    ' text, so the status panel shows it once the menu
                                                                    ' has been shown.
                                                                    CurrentGenMenuCommand = -1
                                                                    GeneralActMenu.Tag = 0
                                                                    CurrentItemType = 4 'ELEMENT
                                                                    CurrentItemIndex = c
                                                                    GeneralActMenu.Show(Me, MouseCur)
                                                                    j = CurrentGenMenuCommand
                                                                End If
                                                                ' Any wall element hit ends the search here. A wall
                                                                ' under the element is handled only through the
                                                                ' EditWall jump.
                                                                GoTo skiphere
                                                        End Select
                                                    End With

                                                    'detect support elements
                                                    c = MOD_NewDrawingFunctions.DetectSupportElementPixel(P3.DesignSections(SectionCur).SupportElements, MouseCur.X, MouseCur.Y, SelectedItemChanged)
                                                    If c >= 0 Then
                                                        ' The element builds its description from the whole
                                                        ' project, Project3D.
                                                        r = "Element" & c & ": " & P3.DesignSections(SectionCur).SupportElements(c).GetDescription(MOD_3D_Project.Project3D)
                                                        ' This is the mirror of the support case: the
                                                        ' support index is cleared so SupportMenu acts on
                                                        ' the element.
                                                        CurrentSupport = -1
                                                        ' CurrentSupportElement is written only on a
                                                        ' right-click. On a hover it keeps its previous
                                                        ' value, while CurrentSupport has already been set
                                                        ' to -1.
                                                        If ButtonIsRight Then
                                                            CurrentSupportElement = c
                                                            SupportMenu.Show(Me, MouseCur)
                                                        End If

                                                        If UserDoubleClick And ButtonIsLeft Then
                                                            ' Support elements open their own editor through
                                                            ' HandleFormLaunch.
                                                            P3.DesignSections(SectionCur).SupportElements(c).HandleFormLaunch(SectionCur, nStage, SelectedItemChanged, P3.DesignSections(SectionCur), False)
                                                            UpdateGenTreeNow = True
                                                            UserDoubleClick = False
                                                        End If
                                                        ' Any support element hit ends the search, with or
                                                        ' without a click.
                                                        GoTo skiphere
                                                    End If

                                                    ' Layer lines are tested only in custom line mode.
                                                    ' VC(0) holds the line index and PT0(0) the point
                                                    ' index on it. PT0(0) is negative when the line was
                                                    ' hit between its points.
                                                    If P3.DesignSections(SectionCur).UseCustomLineMode Then
                                                        ' The detector receives the section's LayerLines and
                                                        ' fills VC and PT0 with the line and point hit.
                                                        IsTopoItemInPolyLine = MOD_NewDrawingFunctions.DetectSurfaceLineAndPointPixel(P3.DesignSections(SectionCur).LayerLines, MouseCur.X, MouseCur.Y, SelectedItemChanged, VC, PT0)


                                                        If IsTopoItemInPolyLine Then
                                                            r = "Layer line " & VC(0)
                                                            If PT0(0) < 0 Then
                                                            Else
                                                                r = r & " PT x= " & P3.DesignSections(SectionCur).LayerLines(VC(0)).PT(PT0(0)).X & " z= " & P3.DesignSections(SectionCur).LayerLines(VC(0)).PT(PT0(0)).Y
                                                            End If
                                                            ' Each poly-line type sets its own CurrentItemType
                                                            ' constant before CNTM_LayerLines opens, always with
                                                            ' Tag -1. The menu's commands tell layer lines, FE
                                                            ' sections, custom slope surfaces, the auto-search
                                                            ' start and pore pressure lines apart only by that
                                                            ' value.
                                                            If ButtonIsRight Then
                                                                CurrentGenMenuCommand = -1
                                                                CNTM_LayerLines.Tag = -1
                                                                CurrentItemType = SEL_ITEM_PRESCRIBED
                                                                CurrentItemIndex = VC(0)
                                                                CNTM_LayerLines.Show(Me, MouseCur)
                                                                GoTo skiphere
                                                            End If
                                                            ' A double-click on a line opens the line editor,
                                                            ' and on a point it edits just that point. Both then
                                                            ' invalidate the parent form so the changed geometry
                                                            ' is redrawn.
                                                            If UserDoubleClick Then

                                                                If PT0(0) < 0 Then


                                                                    Dim frm As New FRM_EditSurfaceLine(P3.DesignSections(SectionCur).LayerLines(VC(0)), P3.DesignSections(SectionCur), SectionCur, nStage)
                                                                    Me.ParentForm.Invalidate()
                                                                    GoTo skiphere
                                                                Else
                                                                    ' i takes the point index from PT0(0). EditPoint is
                                                                    ' then called with it, the section index and the
                                                                    ' section.
                                                                    i = PT0(0)
                                                                    P3.DesignSections(SectionCur).LayerLines(VC(0)).EditPoint(i, SectionCur, P3.DesignSections(SectionCur))
                                                                    Me.ParentForm.Invalidate()
                                                                    GoTo skiphere
                                                                End If
                                                            End If
                                                            ' A layer line hit ends the search even without a
                                                            ' click, so a pore pressure line at the same spot is
                                                            ' not reached.
                                                            GoTo skiphere
                                                        End If
                                                    End If

                                                    ' FE section lines are checked only if the section
                                                    ' has any.
                                                    If P3.DesignSections(SectionCur).FEM_sectionLines.Count > 0 Then
                                                        Dim pi As New List(Of Integer)
                                                        Dim SectionIndex As Integer = -1
                                                        ' DetectedItem returns every FE section line index
                                                        ' under the cursor and writes the hit point index
                                                        ' into SectionIndex.
                                                        pi = postprocessingSectionFEM.DetectedItem(P3.DesignSections(SectionCur).FEM_sectionLines, MouseCur.X, MouseCur.Y, IsTopoItemInPolyLine, SectionIndex)
                                                        If pi.Count > 0 Then
                                                            ' When several FE section lines are under the
                                                            ' cursor, the last index returned is reported.
                                                            b = pi(pi.Count - 1)


                                                            r = "FE result section " & b

                                                            If ButtonIsRight Then
                                                                CurrentGenMenuCommand = -1
                                                                CNTM_LayerLines.Tag = -1
                                                                CurrentItemType = SEL_ITEM_FE_SECTION
                                                                CurrentItemIndex = b
                                                                CNTM_LayerLines.Show(Me, MouseCur)
                                                                GoTo skiphere
                                                            End If

                                                            ' An FE section hit with neither a right-click nor a
                                                            ' double-click does not jump to skiphere. The search
                                                            ' goes on, and any later check that sets r replaces
                                                            ' the FE label.
                                                            If UserDoubleClick Then

                                                                ' SectionIndex works like PT0(0). It is negative for
                                                                ' a hit on the line and otherwise gives the point to
                                                                ' edit.
                                                                If SectionIndex < 0 Then
                                                                    MsgBox("LAUNCH FORM FOR FE SECTIONS")
                                                                    ' The FE line editor and the EditPoint call below
                                                                    ' both act on the myline member of the FE section
                                                                    ' line b.
                                                                    Dim frm As New FRM_EditSurfaceLine(P3.DesignSections(SectionCur).FEM_sectionLines(b).myline, P3.DesignSections(SectionCur), SectionCur, nStage)
                                                                    GoTo skiphere
                                                                Else
                                                                    i = SectionIndex
                                                                    P3.DesignSections(SectionCur).FEM_sectionLines(b).myline.EditPoint(i, SectionCur, P3.DesignSections(SectionCur))
                                                                    GoTo skiphere
                                                                End If
                                                            End If
                                                        End If
                                                    End If

                                                    ' Custom slope surfaces belong to the current stage
                                                    ' of wall 0, not to the section. Indices in VC and
                                                    ' PT0 refer to that stage's list.
                                                    IsTopoItemInPolyLine = MOD_NewDrawingFunctions.DetectSurfaceLineAndPointPixel(P3.DesignSections(SectionCur).Staging(0).S(nStage).CustomSlopeSurface, MouseCur.X, MouseCur.Y, SelectedItemChanged, VC, PT0)
                                                    If IsTopoItemInPolyLine Then
                                                        r = "Custom slope surface " & VC(0)
                                                        If PT0(0) < 0 Then
                                                        Else
                                                            r = r & " PT x= " & P3.DesignSections(SectionCur).Staging(0).S(nStage).CustomSlopeSurface(VC(0)).PT(PT0(0)).X & " z= " & P3.DesignSections(SectionCur).Staging(0).S(nStage).CustomSlopeSurface(VC(0)).PT(PT0(0)).Y
                                                        End If
                                                        If ButtonIsRight Then
                                                            CurrentGenMenuCommand = -1
                                                            CNTM_LayerLines.Tag = -1
                                                            CurrentItemType = SEL_ITEM_HEELBLOCK
                                                            CurrentItemIndex = VC(0)
                                                            CNTM_LayerLines.Show(Me, MouseCur)
                                                            GoTo skiphere
                                                        End If
                                                        If UserDoubleClick Then
                                                            If PT0(0) < 0 Then
                                                                ' The custom slope surface editor gets a fifth
                                                                ' argument, True, as does the auto-search start
                                                                ' editor. The layer line, FE and pore pressure
                                                                ' editors are opened without it.
                                                                Dim frm As New FRM_EditSurfaceLine(P3.DesignSections(SectionCur).Staging(0).S(nStage).CustomSlopeSurface(VC(0)), P3.DesignSections(SectionCur), SectionCur, nStage, True)
                                                                Me.ParentForm.Invalidate()
                                                                GoTo skiphere
                                                            Else
                                                                i = PT0(0)
                                                                P3.DesignSections(SectionCur).Staging(0).S(nStage).CustomSlopeSurface(VC(0)).EditPoint(i, SectionCur, P3.DesignSections(SectionCur))
                                                                Me.ParentForm.Invalidate()
                                                                GoTo skiphere
                                                            End If
                                                        End If
                                                        ' A custom slope surface hit ends the search, with
                                                        ' or without a click.
                                                        GoTo skiphere
                                                    End If

                                                    'report start surface for auto slope search
                                                    IsTopoItemInPolyLine = MOD_NewDrawingFunctions.DetectSurfaceLineAndPointPixel(P3.DesignSections(SectionCur).Staging(0).S(nStage).SlopeAutoSearchStart,
                                                                                                                                   MouseCur.X,
                                                                                                                                    MouseCur.Y,
                                                                                                                                    SelectedItemChanged, PTstart)
                                                    ' The auto-search start is a single line. Its point
                                                    ' comes back as a plain integer, and the item index
                                                    ' passed to the menu is always 0.
                                                    If IsTopoItemInPolyLine Then
                                                        r = "Start surface for auto slope search"
                                                        ' A negative PTstart leaves only the label. Zero or
                                                        ' more adds the point's coordinates, read from
                                                        ' SlopeAutoSearchStart.PT.
                                                        If PTstart < 0 Then
                                                        Else
                                                            r = r & " PT x= " &
                                                        P3.DesignSections(SectionCur).Staging(0).S(nStage).SlopeAutoSearchStart.PT(PTstart).X &
                                                        " z= " & P3.DesignSections(SectionCur).Staging(0).S(nStage).SlopeAutoSearchStart.PT(PTstart).Y
                                                        End If
                                                        If ButtonIsRight Then
                                                            CurrentGenMenuCommand = -1
                                                            CNTM_LayerLines.Tag = -1
                                                            CurrentItemType = SEL_ITEM_AUTOSLOPE_STARTSURFACE
                                                            CurrentItemIndex = 0
                                                            CNTM_LayerLines.Show(Me, MouseCur)
                                                            GoTo skiphere
                                                        End If
                                                        If UserDoubleClick Then
                                                            If PTstart < 0 Then
                                                                Dim frm As New FRM_EditSurfaceLine(P3.DesignSections(SectionCur).Staging(0).S(nStage).SlopeAutoSearchStart, P3.DesignSections(SectionCur), SectionCur, nStage, True)
                                                                Me.ParentForm.Invalidate()
                                                                GoTo skiphere
                                                            Else
                                                                i = PTstart
                                                                P3.DesignSections(SectionCur).Staging(0).S(nStage).SlopeAutoSearchStart.EditPoint(i, SectionCur, P3.DesignSections(SectionCur))
                                                                Me.ParentForm.Invalidate()
                                                                GoTo skiphere
                                                            End If
                                                        End If
                                                        GoTo skiphere
                                                    End If

                                                    ' Pore pressure lines belong to the section, and
                                                    ' their hits fill VC and PT0 as the layer lines do.
                                                    IsTopoItemInPolyLine = MOD_NewDrawingFunctions.DetectSurfaceLineAndPointPixel(P3.DesignSections(SectionCur).PorePressureLines,
                                                       MouseCur.X,
                                                        MouseCur.Y,
                                                        SelectedItemChanged, VC, PT0)
                                                    If IsTopoItemInPolyLine Then
                                                        ' Property1 is read at the current stage and shown
                                                        ' with two decimals, followed by
                                                        ' Project3D.GeneralInfo.UnitS.
                                                        r = "Pore pressure line " & VC(0) & " u= " & Math.Round(P3.DesignSections(SectionCur).PorePressureLines(VC(0)).Property1(nStage), 2) & " " & Project3D.GeneralInfo.UnitS
                                                        If PT0(0) < 0 Then
                                                        Else
                                                            r = r & " PT x= " &
                                                        P3.DesignSections(SectionCur).PorePressureLines(VC(0)).PT(PT0(0)).X &
                                                        " z= " & P3.DesignSections(SectionCur).PorePressureLines(VC(0)).PT(PT0(0)).Y
                                                        End If

                                                        If ButtonIsRight Then
                                                            CurrentGenMenuCommand = -1
                                                            CNTM_LayerLines.Tag = -1
                                                            CurrentItemType = SEL_ITEM_LEFTSURFACE
                                                            CurrentItemIndex = VC(0)
                                                            CNTM_LayerLines.Show(Me, MouseCur)
                                                            GoTo skiphere
                                                        End If
                                                        If UserDoubleClick Then
                                                            If PT0(0) < 0 Then


                                                                Dim frm As New FRM_EditSurfaceLine(P3.DesignSections(SectionCur).PorePressureLines(VC(0)), P3.DesignSections(SectionCur), SectionCur, nStage)
                                                                Me.ParentForm.Invalidate()
                                                                GoTo skiphere
                                                            Else
                                                                i = PT0(0)
                                                                P3.DesignSections(SectionCur).PorePressureLines(VC(0)).EditPoint(i, SectionCur, P3.DesignSections(SectionCur))
                                                                Me.ParentForm.Invalidate()
                                                                GoTo skiphere
                                                            End If
                                                        End If
                                                        ' A pore pressure line hit ends the search, with or
                                                        ' without a click.
                                                        GoTo skiphere
                                                    End If


                                                    'detect water
                                                    c = MOD_NewDrawingFunctions.DetectWaterPixel(P3.DesignSections(SectionCur).Staging, MouseCur.X, MouseCur.Y, SelectedItemChanged, nStage)
                                                    ' c is the Staging index whose water was hit.
                                                    ' Whether the water uses a custom surface is decided
                                                    ' by Water(0, nStage) alone, and custom-surface
                                                    ' edits always go to that entry.
                                                    Select Case c
                                                        Case -1
                                                        Case Is >= 0
                                                            ' k starts at -1, so the point edit and the point
                                                            ' coordinates below stay off when there is no custom
                                                            ' surface.
                                                            k = -1
                                                            If P3.DesignSections(SectionCur).Water(0, nStage).UseCustomSurface Then
                                                                ' k is the custom-surface point under the cursor, or
                                                                ' negative when there is none. It decides between
                                                                ' editing one point and opening the whole line.
                                                                k = P3.DesignSections(SectionCur).Water(0, nStage).CustomSurface.DetectPointPixel(MouseCur.X, MouseCur.Y, SelectedItemChanged)
                                                                If UserDoubleClick And k >= 0 Then
                                                                    P3.DesignSections(SectionCur).Water(0, nStage).CustomSurface.EditPoint(k, SectionCur, P3.DesignSections(SectionCur))
                                                                    ' Both custom-surface edit paths call
                                                                    ' CopyWaterCustomSurfacesFor2ndWall right after
                                                                    ' changing Water(0, nStage).CustomSurface. Any new
                                                                    ' edit path needs the same call.
                                                                    CopyWaterCustomSurfacesFor2ndWall(P3.DesignSections(SectionCur))
                                                                    Me.ParentForm.Invalidate()

                                                                    GoTo skiphere
                                                                ElseIf UserDoubleClick Then
                                                                    ' When the double-click misses every point of the
                                                                    ' custom surface, the whole line is opened in the
                                                                    ' surface line editor.
                                                                    Dim FRMsld As New FRM_EditSurfaceLine(P3.DesignSections(SectionCur).Water(0, nStage).CustomSurface, P3.DesignSections(SectionCur), SectionCur, nStage)
                                                                    CopyWaterCustomSurfacesFor2ndWall(P3.DesignSections(SectionCur))
                                                                    Me.ParentForm.Invalidate()
                                                                    GoTo skiphere
                                                                End If
                                                            End If
                                                            If UserDoubleClick Then
                                                                ' Without a custom surface, a double-click opens the
                                                                ' general water data dialog for the Staging entry c.
                                                                Dim FRMWater As New WaterData(P3.DesignSections(SectionCur).UseRightWall, c, SectionCur, nStage, "Water data")
                                                                If FRMWater.GetValues Then
                                                                    UpdateGenTreeNow = True
                                                                    UpdateTreeItem = 0
                                                                End If
                                                                GoTo skiphere
                                                            End If
                                                            ' For flat water the label depends on which side of
                                                            ' the wall the cursor is on. Left of MyWall.X uses
                                                            ' Z, and right of X + W uses Zexc; with X = 10 and W
                                                            ' = 0.6, x = 9 shows Z and x = 11 shows Zexc. Inside
                                                            ' the wall width neither branch jumps. The search
                                                            ' then goes on with r holding only the prefix until
                                                            ' a later check replaces it.
                                                            If Not P3.DesignSections(SectionCur).Water(0, nStage).UseCustomSurface Then
                                                                r = "Ground water @ El. "
                                                                If Xcur < P3.DesignSections(SectionCur).Staging(c).MyWall.X Then
                                                                    r &= P3.DesignSections(SectionCur).Water(c, nStage).Z
                                                                    GoTo skiphere
                                                                ElseIf Xcur > P3.DesignSections(SectionCur).Staging(c).MyWall.X + P3.DesignSections(SectionCur).Staging(c).MyWall.W Then
                                                                    r &= P3.DesignSections(SectionCur).Water(c, nStage).Zexc
                                                                    GoTo skiphere
                                                                End If
                                                            Else
                                                                r = "Ground water @ El. "
                                                                ' Y_Surface gives the elevation of the custom water
                                                                ' line at Xcur, rounded to three decimals. A hit
                                                                ' point k adds its own coordinates.
                                                                r &= Math.Round(P3.DesignSections(SectionCur).Water(c, nStage).CustomSurface.Y_Surface(Xcur), 3)
                                                                If k >= 0 Then
                                                                    ' Point 1 at X = 4.12345 and Y = -3.5 adds " PT: x=
                                                                    ' 4.123 Y=-3.5".
                                                                    r &= " PT: x= " & Math.Round(P3.DesignSections(SectionCur).Water(c, nStage).CustomSurface.PT(k).X, 3) & " Y=" & Math.Round(P3.DesignSections(SectionCur).Water(c, nStage).CustomSurface.PT(k).Y, 3)
                                                                End If
                                                                GoTo skiphere
                                                            End If
                                                    End Select


                                                    Try

                                                        ' Slice detection needs both the slope stability
                                                        ' results and the stage results to be calculated,
                                                        ' and Show_SliceResults to be on. Show_SliceResults
                                                        ' is the display switch. The local
                                                        ' Show_Slice_Results only holds the user's answer to
                                                        ' the wall prompt; the two names differ by one
                                                        ' underscore.
                                                        If P3.DesignSections(SectionCur).Staging(0).S(nStage).SlopeStabIsCalculated And P3.DesignSections(SectionCur).Staging(0).S(nStage).IsCalculated Then
                                                            If DrawMyResults(SEL_ITEM_FE_SECTION) Or DrawMyResults(SEL_ITEM_FE_SECTION) Then
                                                                If Show_SliceResults Then
                                                                    c = -1

                                                                    ' DetectSlopeSurfacePixel returns the slice index
                                                                    ' within SlopeSur, or a negative value on a miss.
                                                                    c = DetectSlopeSurfacePixel(P3.DesignSections(SectionCur).Staging(0).S(nStage).SlopeSur, MouseCur.X, MouseCur.Y, SelectedItemChanged)
                                                                    If c >= 0 Then
                                                                        r = "Slice: " & c

                                                                        If UserDoubleClick And ButtonIsLeft Then
                                                                            ' A slice cut by a wall could mean either item. Yes
                                                                            ' jumps to ContinueDEC and skips every check between
                                                                            ' here and the wall check, so the wall is reported
                                                                            ' instead. No opens the slice diagram.
                                                                            If P3.DesignSections(SectionCur).Staging(0).S(nStage).SlopeSur.Slices(c).WallIndex >= 0 And P3.DesignSections(SectionCur).Staging(0).S(nStage).SlopeSur.Slices(c).WallIntersected Then
                                                                                r = "Slice coincides with wall. Would you like to edit the wall?"
                                                                                Show_Slice_Results = MsgBox(r, vbYesNo, "Option: View slice or wall?") = vbYes
                                                                                If Show_Slice_Results Then
                                                                                    GoTo ContinueDEC
                                                                                End If
                                                                            Else
                                                                                r = "Slice: " & c
                                                                            End If

                                                                            ' Here 30 goes with SlopeSur, 31 with the circular
                                                                            ' surface of Staging(0) and 32 with that of StagesR.
                                                                            ' Keep each code paired with its surface.
                                                                            Dim SLPres As New FRM_ResultDiagram_new(30, SectionCur, nStage, 0, c)
                                                                            ' ShowDialog blocks until the diagram form closes,
                                                                            ' so UpdateGenTreeNow and the flag reset run after
                                                                            ' the user is done with it.
                                                                            SLPres.ShowDialog()
                                                                            UpdateGenTreeNow = True
                                                                            UserDoubleClick = False
                                                                        End If
                                                                        ' A SlopeSur slice hit ends the search on a hover
                                                                        ' too. The circular surfaces below set r only inside
                                                                        ' their double-click branch and never jump to
                                                                        ' skiphere, so hovering over them lets the search
                                                                        ' continue.
                                                                        GoTo skiphere
                                                                    End If
                                                                End If
                                                            End If
                                                        End If
                                                        If P3.DesignSections(SectionCur).Staging(0).S(nStage).IsCalculated = True Then
                                                            If Show_ToeFS Then
                                                                ' Circular surfaces are tested only when Show_ToeFS
                                                                ' is on and that side has Use_FS_Circular set with a
                                                                ' non-negative ToeFS_Circular. The left side is
                                                                ' Staging(0) and the right side is StagesR.
                                                                If P3.DesignSections(SectionCur).Staging(0).S(nStage).Use_FS_Circular And P3.DesignSections(SectionCur).Staging(0).S(nStage).ToeFS_Circular >= 0 Then 'show always for display

                                                                    If Show_SliceResults Then
                                                                        c = -1

                                                                        c = DetectSlopeSurfacePixel(P3.DesignSections(SectionCur).Staging(0).S(nStage).CircSurface,
                                                                            MouseCur.X, MouseCur.Y,
                                                                            SelectedItemChanged)
                                                                        ' Here a slice hit, a double-click and the left
                                                                        ' button must all hold before the circular slice is
                                                                        ' handled.
                                                                        If c >= 0 And UserDoubleClick And ButtonIsLeft Then
                                                                            If P3.DesignSections(SectionCur).Staging(0).S(nStage).CircSurface.Slices(c).WallIndex >= 0 And P3.DesignSections(SectionCur).Staging(0).S(nStage).CircSurface.Slices(c).WallIntersected Then
                                                                                r = "Slice coincides with wall. Would you like to edit the wall?"
                                                                                Show_Slice_Results = MsgBox(r, vbYesNo, "Option: View slice or wall?") = vbYes
                                                                                If Show_Slice_Results Then
                                                                                    GoTo ContinueDEC
                                                                                End If
                                                                            Else
                                                                                r = "Slice: " & c
                                                                            End If

                                                                            Dim SLPres As New FRM_ResultDiagram_new(31, SectionCur, nStage, 0, c)
                                                                            SLPres.ShowDialog()
                                                                            UpdateGenTreeNow = True
                                                                            UserDoubleClick = False
                                                                        End If
                                                                    End If
                                                                End If

                                                                ' The right side is read from StagesR(nStage)
                                                                ' whether or not UseRightWall is set. If that access
                                                                ' throws, this Try catches it and the pressure
                                                                ' diagrams are tried next.
                                                                If P3.DesignSections(SectionCur).StagesR(nStage).Use_FS_Circular And P3.DesignSections(SectionCur).StagesR(nStage).ToeFS_Circular >= 0 Then 'show always for display

                                                                    If Show_SliceResults Then
                                                                        c = -1

                                                                        c = DetectSlopeSurfacePixel(P3.DesignSections(SectionCur).StagesR(nStage).CircSurface,
                                                                            MouseCur.X, MouseCur.Y,
                                                                            SelectedItemChanged)
                                                                        If c >= 0 And UserDoubleClick And ButtonIsLeft Then
                                                                            If P3.DesignSections(SectionCur).StagesR(nStage).CircSurface.Slices(c).WallIndex >= 0 And P3.DesignSections(SectionCur).StagesR(nStage).CircSurface.Slices(c).WallIntersected Then
                                                                                r = "Slice coincides with wall. Would you like to edit the wall?"
                                                                                Show_Slice_Results = MsgBox(r, vbYesNo, "Option: View slice or wall?") = vbYes
                                                                                If Show_Slice_Results Then
                                                                                    GoTo ContinueDEC
                                                                                End If
                                                                            Else
                                                                                r = "Slice: " & c
                                                                            End If

                                                                            Dim SLPres As New FRM_ResultDiagram_new(32, SectionCur, nStage, 0, c)
                                                                            SLPres.ShowDialog()
                                                                            UpdateGenTreeNow = True
                                                                            UserDoubleClick = False
                                                                        End If
                                                                    End If
                                                                End If
                                                            End If
                                                        End If
                                                    Catch ex As Exception

                                                    End Try

                                                    Try
                                                        ' Pressure diagrams are tested only when result 38
                                                        ' is drawn and the section is calculated. IsDetected
                                                        ' writes its own text into r, which is emptied
                                                        ' first. The left side is tried before the right,
                                                        ' and active before passive.
                                                        If DrawMyResults(38) Then

                                                            'ACTIVE PASSIVE PRESSURES
                                                            c = -1
                                                            If P3.DesignSections(SectionCur).IsCalculated Then
                                                                ' Clearing r here also removes a label left by an
                                                                ' earlier check that did not end the search, such as
                                                                ' the flat-water prefix or an FE section label.
                                                                r = ""
                                                                If P3.DesignSections(SectionCur).Staging(0).S(nStage).ActiveCFS.IsDetected(MouseCur.X, MouseCur.Y, r, c, "active", SelectedItemChanged, P3.GeneralInfo) Then
                                                                    GoTo skiphere
                                                                End If
                                                                If P3.DesignSections(SectionCur).Staging(0).S(nStage).PassiveCFS.IsDetected(MouseCur.X, MouseCur.Y, r, c, "pass.", SelectedItemChanged, P3.GeneralInfo) Then
                                                                    GoTo skiphere
                                                                End If
                                                                ' The right-side diagrams in StagesR are tried only
                                                                ' when UseRightWall is set.
                                                                If P3.DesignSections(SectionCur).UseRightWall Then
                                                                    If P3.DesignSections(SectionCur).StagesR(nStage).ActiveCFS.IsDetected(MouseCur.X, MouseCur.Y, r, c, "active", SelectedItemChanged, P3.GeneralInfo) Then
                                                                        GoTo skiphere
                                                                    End If
                                                                    If P3.DesignSections(SectionCur).StagesR(nStage).PassiveCFS.IsDetected(MouseCur.X, MouseCur.Y, r, c, "pass.", SelectedItemChanged, P3.GeneralInfo) Then
                                                                        GoTo skiphere
                                                                    End If
                                                                End If
                                                            End If
                                                        End If
                                                    Catch ex As Exception

                                                    End Try


                                                    ' 2D utilities
                                                    If P3.DesignSections(SectionCur).HydFractureLines.Count > 0 Then
                                                        ' Hydraulic fracture lines use the 2D utility
                                                        ' detector and editor, and the first index returned
                                                        ' is reported.
                                                        its = MOD_SubwayAlignment.SubwayAlignment.ListOfDetectedItems2D(MouseCur.X, MouseCur.Y, P3.DesignSections(SectionCur).HydFractureLines, SelectedItemChanged)
                                                        If its.Count > 0 Then
                                                            c = its(0)
                                                            ' c = 0 on a line named F1 reads "0: F1", with no
                                                            ' type word in front.
                                                            r = c & ": " & P3.DesignSections(SectionCur).HydFractureLines(c).Name
                                                            If UserDoubleClick Then
                                                                ' The fracture line opens in FRM_SubwayLineEditor
                                                                ' with -1 as its second argument. A double-click
                                                                ' ends the search whatever GetVals returns.
                                                                Dim frsubways As New FRM_SubwayLineEditor(P3.DesignSections(SectionCur).HydFractureLines(c), -1)
                                                                If frsubways.GetVals Then
                                                                End If
                                                                GoTo skiphere
                                                            End If
                                                            If ButtonIsRight Then
                                                                CurrentGenMenuCommand = -1
                                                                GeneralActMenu.Tag = 0
                                                                CurrentItemType = SEL_ITEM_UTILITY2D
                                                                CurrentItemIndex = c
                                                                GeneralActMenu.Show(Me, MouseCur)
                                                                j = CurrentGenMenuCommand
                                                            End If
                                                            GoTo skiphere
                                                        End If
                                                    End If
' Target of the slice prompts. Detection resumes at the wall check and skips every check in
' between.
ContinueDEC:
                                                    'walls
                                                    c = MOD_NewDrawingFunctions.DetectWallPixels(P3.DesignSections(SectionCur), MouseCur.X, MouseCur.Y, SelectedItemChanged)

                                                    ' A miss goes to TESTSLIDE2, the MSE wall check that
                                                    ' follows anyway.
                                                    Select Case c
                                                        Case -1
                                                            GoTo TESTSLIDE2
                                                        Case Is >= 0
                                                            ' Wall 0 named W1 reads "Wall ID: 0, W1". The moment
                                                            ' text follows straight after the name, with no
                                                            ' separator.
                                                            r = "Wall ID: " & c & ", " & P3.DesignSections(SectionCur).Staging(c).MyWall.Name
                                                            Try
                                                                ' Find_iAtEL picks the result element at Zcur; a
                                                                ' negative index leaves only the wall name. The
                                                                ' moment is taken at the section's current stage,
                                                                ' shown with its sign flipped, then divided by
                                                                ' MyWall.S(). M = -50 and S() = 5 give "M= 50 k-ft =
                                                                ' 10 k-ft/ft".
                                                                Dim iEl As Integer = Find_iAtEL(P3.DesignSections(SectionCur).WallResult(c), Zcur)
                                                                If iEl >= 0 Then
                                                                    r &= "M= " & Math.Round(-P3.DesignSections(SectionCur).WallResult(c).RES.M(iEl, P3.DesignSections(SectionCur).StageCur), 1) & " k-ft = " & Math.Round(-P3.DesignSections(SectionCur).WallResult(c).RES.M(iEl, P3.DesignSections(SectionCur).StageCur) / P3.DesignSections(SectionCur).Staging(c).MyWall.S(), 2) & " k-ft/ft"
                                                                End If
                                                            Catch ex As Exception

                                                            End Try
                                                            ' Only a right-click opens the wall menu; a hover or
                                                            ' a double-click still ends the search at skiphere.
                                                            If ButtonIsRight Then
' Reached by a right-click on a wall, or from the wall-element prompt. That prompt sets c to the
' wall index before jumping here, so c must never hold an element index at this label.
EditWall:
                                                                ' CurrentWall and CurrentItemIndex both receive c. A
                                                                ' jump here from the wall-element prompt therefore
                                                                ' selects the wall in both fields.
                                                                CurrentWall = c
                                                                CurrentGenMenuCommand = -1
                                                                GeneralActMenu.Tag = 0
                                                                ' The wall is the menu's item before it shows: Mono runs
                                                                ' the chosen command inside Show.
                                                                CurrentItemType = 5
                                                                CurrentItemIndex = c
                                                                GeneralActMenu.Show(Me, MouseCur)
                                                                j = CurrentGenMenuCommand
                                                            End If
                                                            GoTo skiphere
                                                    End Select

TESTSLIDE2:
                                                    ' MSE walls are read from the section's MSEwalls
                                                    ' list. A hit ends the search and, on a right-click,
                                                    ' opens the general menu with type 9.
                                                    c = MOD_NewDrawingFunctions.DetectMSEwallPixel(P3.DesignSections(SectionCur).MSEwalls, MouseCur.X, MouseCur.Y, SelectedItemChanged)
                                                    Select Case c
                                                        Case -1
                                                        Case Is >= 0
                                                            r = "MSE Wall: " & c & ", " & P3.DesignSections(SectionCur).MSEwalls(c).Name
                                                            If ButtonIsRight Then
                                                                CurrentGenMenuCommand = -1
                                                                GeneralActMenu.Tag = 0

                                                                CurrentItemIndex = c
                                                                CurrentItemType = 9 'TYPE= WALL
                                                                GeneralActMenu.Show(Me, MouseCur)
                                                                j = CurrentGenMenuCommand
                                                            End If
                                                            GoTo skiphere
                                                    End Select

                                                    'slope stability
PointTolerance:
                                                    ' IsTopoItemInPolyLine is cleared before the slope,
                                                    ' boring and surface checks.
                                                    IsTopoItemInPolyLine = False
                                                    ' Slope-stability items are offered only when
                                                    ' assumptions are shown and the current stage
                                                    ' analyses slope stability. While the
                                                    ' PushAddSlopeRect command is active, the slope
                                                    ' handler is not called and detection continues with
                                                    ' borings.
                                                    If Show_Assumptions And P3.DesignSections(SectionCur).Stages(P3.DesignSections(SectionCur).StageCur).AnalyzeSlopeStability Then
                                                        If DeepCommandManager.IsActive("PushAddSlopeRect") Then
                                                            GoTo BoringsandStuff ' actually sliding surface
                                                        End If
                                                        ' HandleSlopeMouseDetect receives P3, SectionCur,
                                                        ' SelectedItemChanged, r and the StageCur of
                                                        ' SectionCur, and a True result ends the search.
                                                        ' This stage index can differ from nStage when a
                                                        ' parent section is being searched.
                                                        If HandleSlopeMouseDetect(P3, SectionCur, SelectedItemChanged, r, P3.DesignSections(SectionCur).StageCur) Then
                                                            GoTo skiphere
                                                        End If
                                                    End If
BoringsandStuff:
                                                    ' With borings shown on the side in custom line
                                                    ' mode, the boring check is skipped entirely.
                                                    If ShowBoringOnSide >= BoringShow_OnSide And P3.DesignSections(SectionCur).UseCustomLineMode Then


                                                    Else
                                                        ' DetectBoringPixel receives the section's boring,
                                                        ' picked from P3.Borings by BoringIndex, together
                                                        ' with that index.
                                                        c = DetectBoringPixel(P3.Borings(P3.DesignSections(SectionCur).BoringIndex), P3.DesignSections(SectionCur).BoringIndex, MouseCur.X, MouseCur.Y, SelectedItemChanged)
                                                        ' Results of 0 and above are reported. A result
                                                        ' of -1 is a miss, and the search
                                                        ' continues.
                                                        Select Case c
                                                            Case -1
                                                            Case Is >= 0
                                                                ' The label reads the name from P3.Borings(c).
                                                                r = "Boring ID: " & c & ", " & P3.Borings(c).Name
                                                                If ButtonIsRight Then
                                                                    ' CurrentBoring is the index that BoringsMenu acts
                                                                    ' on.
                                                                    CurrentBoring = c
                                                                    BoringsMenu.Show(Me, MouseCur)
                                                                ElseIf UserDoubleClick And ButtonIsLeft Then
                                                                    'Launch the layer data editor, do not have coordinates...
                                                                    MyBackUp.BackUpProject(MOD_3D_Project.Project3D, 6, Nothing)
                                                                    ' LayerData is opened for the section's BoringIndex,
                                                                    ' with nSectionCur and two True flags.
                                                                    Dim frmLayers As New LayerData(P3.DesignSections(nSectionCur).BoringIndex, nSectionCur, True, True)
                                                                    If frmLayers.GetVals Then
                                                                        ' The 3D FE model is rebuilt only when the layer
                                                                        ' editor returns True.
                                                                        MOD_3D_Project.Project3D.update3DFEM(SEL_ITEM_HEELBLOCK)
                                                                    End If
                                                                    ' CInt throws OverflowException for values outside
                                                                    ' the Int32 range. The Try keeps a failed placement
                                                                    ' from ending the click handling.
                                                                    Try
                                                                        ' The form is centred on the cursor: MouseCur.X =
                                                                        ' 400 and Width = 300 give Left = 250.
                                                                        frmLayers.Left = CInt(MouseCur.X - frmLayers.Width / 2)
                                                                        frmLayers.Top = CInt(MouseCur.Y - frmLayers.Height / 2)
                                                                    Catch ex As Exception
                                                                    End Try
                                                                    UpdateGenTreeNow = True
                                                                    ' UpdateTreeItem is 1 here; the water dialog sets it
                                                                    ' to 0.
                                                                    UpdateTreeItem = 1
                                                                    UserDoubleClick = False
                                                                    ' Both a parent repaint and DrawRoutines123 follow
                                                                    ' the layer editor, in this order.
                                                                    Me.ParentForm.Invalidate()
                                                                    DrawRoutines123()

                                                                    ' A right-click or a double-click on a boring ends
                                                                    ' the search. A plain hover sets the label and
                                                                    ' continues to the buildings.
                                                                    GoTo skiphere
                                                                End If
                                                        End Select
                                                    End If


                                                    'buildings
                                                    Try
                                                        ' Buildings come from the project list P3.Buildings.
                                                        c = MOD_NewDrawingFunctions.DetectBuildingsPixel(P3.Buildings, MouseCur.X, MouseCur.Y, SelectedItemChanged)
                                                        If c >= 0 Then
                                                            r = P3.Buildings(c).Name
                                                            ' An unnamed building still ends the search. The
                                                            ' single space leaves the panel blank.
                                                            If r = "" Then
                                                                r = " "
                                                            End If
                                                            GoTo skiphere
                                                        End If
                                                    Catch ex As Exception

                                                    End Try

                                                    Try
                                                        c = -1
                                                        c = MOD_NewDrawingFunctions.DetectUniformAreaPixel(P3.UniformAreaSurcharges, MouseCur.X, MouseCur.Y, SelectedItemChanged)
                                                        If c >= 0 Then
                                                            r = P3.UniformAreaSurcharges(b).Name
                                                            GoTo skiphere
                                                        End If
                                                    Catch ex As Exception
                                                    End Try

                                                    Try
                                                        ' DetectStageSurfaceLine tests the stage surfaces of
                                                        ' wall 0. With the fourth argument False a hit
                                                        ' selects GRP_L, and with True it selects GRP_R.
                                                        IsTopoItemInPolyLine = MOD_NewDrawingFunctions.DetectStageSurfaceLine(P3.DesignSections(SectionCur).Staging(0).S(nStage),
                                                                                                                   MouseCur.X, MouseCur.Y, False, SelectedItemChanged)
                                                        If IsTopoItemInPolyLine Then
                                                            ' The hit surface is marked with IsSelected as well
                                                            ' as being named in the panel. The left surface is
                                                            ' tested before the right.
                                                            P3.DesignSections(SectionCur).Staging(0).S(nStage).GRP_L.IsSelected = True
                                                            r = "Left surface"
                                                            GoTo skiphere
                                                        End If
                                                        IsTopoItemInPolyLine = MOD_NewDrawingFunctions.DetectStageSurfaceLine(
                                                            P3.DesignSections(SectionCur).Staging(0).S(nStage),
                                                            MouseCur.X, MouseCur.Y, True, SelectedItemChanged)
                                                        If IsTopoItemInPolyLine Then
                                                            r = "Right surface"
                                                            P3.DesignSections(SectionCur).Staging(0).S(nStage).GRP_R.IsSelected = True
                                                            ' With a second wall, the right surface of wall 0
                                                            ' lies between the walls, hence "Center".
                                                            If P3.DesignSections(SectionCur).UseRightWall Then
                                                                r = "Center surface"
                                                            End If
                                                            GoTo skiphere
                                                        End If
                                                        If P3.DesignSections(SectionCur).GetNumberOfWalls > 0 Then
                                                            Dim wallCount As Int32 = P3.DesignSections(SectionCur).GetNumberOfWalls
                                                            ' With GetNumberOfWalls = 2, a hit on Staging(2)
                                                            ' reads "Right surface wall: 2"; with one extra wall
                                                            ' it reads "Right surface".
                                                            For n = 1 To wallCount
                                                                IsTopoItemInPolyLine = MOD_NewDrawingFunctions.DetectStageSurfaceLine(
                                                                    P3.DesignSections(SectionCur).Staging(n).S(nStage),
                                                                    MouseCur.X, MouseCur.Y, True, SelectedItemChanged)
                                                                If IsTopoItemInPolyLine Then
                                                                    P3.DesignSections(SectionCur).Staging(n).S(nStage).GRP_R.IsSelected = True
                                                                    ' With only one extra wall the label stays "Right
                                                                    ' surface"; with more, the wall number is added.
                                                                    If P3.DesignSections(SectionCur).GetNumberOfWalls = 1 Then
                                                                        r = "Right surface"
                                                                    Else
                                                                        r = "Right surface wall: " & n
                                                                    End If
                                                                    GoTo skiphere
                                                                End If
                                                            Next

                                                        End If
                                                    Catch ex As Exception
                                                    End Try

                                                    'tunnels


                                                    'Detect train-track loads
                                                    Try
                                                        ' The train detector fills TRms with indices into
                                                        ' the section's Trains list, and t reports whether
                                                        ' anything was hit.
                                                        t = MOD_NewDrawingFunctions.DetectTrainsPixel(TRms, nStage, MouseCur.X, MouseCur.Y, P3.DesignSections(SectionCur), SelectedItemChanged)
                                                        If t Then
                                                            ' When train loads overlap, a right-click lets the
                                                            ' user pick one from a list. A negative val keeps
                                                            ' the first train.
                                                            If TRms.GetUpperBound(0) > 0 Then
                                                                r = " Multiple train-track loads at these coordinates"
                                                                If ButtonIsRight Then
                                                                    j = TRms(0)
                                                                    Dim st As New List(Of String)

                                                                    ' Names are listed in TRms order, so the position
                                                                    ' the user picks maps straight back into TRms: a
                                                                    ' choice of 1 selects TRms(1).
                                                                    For Each e As Integer In TRms
                                                                        st.Add("Train : " & Project3D.DesignSections(SectionCur).Trains(e).Name)
                                                                    Next
                                                                    ' The selection form receives the names, 0 and an
                                                                    ' empty string, and its val is read right after the
                                                                    ' form is constructed.
                                                                    Dim frt As New FRM_SelectFromList(st, 0, "")
                                                                    CurrentTrain = TRms(0)
                                                                    If frt.val >= 0 Then
                                                                        CurrentTrain = TRms(frt.val)
                                                                    End If
                                                                    CurrentItemType = 16
                                                                    CurrentItemIndex = CurrentTrain
                                                                    GeneralActMenu.Show(Me, MouseCur)
                                                                End If
                                                                ' Overlapping trains end the search on a hover too,
                                                                ' with only the notice as the label.
                                                                GoTo skiphere
                                                            ElseIf TRms.GetUpperBound(0) = 0 Then
                                                                r = "Train: " & P3.DesignSections(SectionCur).Trains(TRms(0)).Name
                                                                ' CurrentTrain is set even on a hover, before the
                                                                ' right-click test.
                                                                CurrentTrain = TRms(0)
                                                                If ButtonIsRight Then
                                                                    CurrentItemType = 16
                                                                    CurrentItemIndex = CurrentTrain
                                                                    GeneralActMenu.Show(Me, MouseCur)
                                                                End If
                                                                GoTo skiphere
                                                            End If

                                                        End If
                                                    Catch ex As Exception

                                                    End Try

                                                    Dim listOfTunnelsInReach As New List(Of Int32)
                                                    ' ReturnDetectedTunnelList receives the section's
                                                    ' TunnelInstances and returns indices into that
                                                    ' list.
                                                    listOfTunnelsInReach = TunnelInstance.ReturnDetectedTunnelList(MouseCur.X, MouseCur.Y, P3.DesignSections(SectionCur).TunnelInstances)
                                                    ' Nothing and an empty list both count as a miss.
                                                    ' The first tunnel returned is the one reported.
                                                    If Not listOfTunnelsInReach Is Nothing Then
                                                        If listOfTunnelsInReach.Count > 0 Then
                                                            ' The first tunnel's name forms the label. A hover
                                                            ' sets it and lets the search go on to stone
                                                            ' columns, soil zones and mesh zones.
                                                            r = "Tunnel: " & P3.DesignSections(SectionCur).TunnelInstances(listOfTunnelsInReach(0)).Name
                                                            If ButtonIsRight Then
                                                                CurrentItemType = SEL_ITEM_TUNNEL
                                                                CurrentItemIndex = listOfTunnelsInReach(0)
                                                                ' On a right-click the same list is reused for the
                                                                ' tunnel regions under the cursor. SEL_j gets the
                                                                ' first region, or -1 when there is none.
                                                                listOfTunnelsInReach = P3.DesignSections(SectionCur).TunnelInstances(CurrentItemIndex).ListOfDetectedRegions(MouseCur.X, MouseCur.Y)
                                                                SEL_j = -1
                                                                If listOfTunnelsInReach IsNot Nothing Then
                                                                    If listOfTunnelsInReach.Count > 0 Then
                                                                        SEL_j = listOfTunnelsInReach(0)
                                                                    End If
                                                                End If
                                                                ' The general menu is shown only after
                                                                ' CurrentItemType, CurrentItemIndex and SEL_j have
                                                                ' all been set.
                                                                GeneralActMenu.Show(Me, MouseCur)
                                                                GoTo skiphere
                                                            End If
                                                        End If
                                                    End If
                                                    If P3.DesignSections(SectionCur).StoneColumns.Count > 0 Then
                                                        ' listOfTunnelsInReach is reused for stone columns,
                                                        ' soil zones and mesh zones. These three end the
                                                        ' search only on a right-click. On a plain hover the
                                                        ' label is set and later checks may overwrite it, so
                                                        ' a mesh zone replaces a soil zone at the same
                                                        ' point.
                                                        listOfTunnelsInReach = New List(Of Integer)
                                                        listOfTunnelsInReach = StoneColumn.ReturnDetectedList(MouseCur.X, MouseCur.Y, P3.DesignSections(SectionCur).StoneColumns)
                                                        If Not listOfTunnelsInReach Is Nothing Then
                                                            If listOfTunnelsInReach.Count > 0 Then
                                                                ' The first column hit, index 0, reads "Stone
                                                                ' Column: 0". The label shows the index because no
                                                                ' name is read.
                                                                r = "Stone Column: " & listOfTunnelsInReach(0)
                                                                If ButtonIsRight Then
                                                                    CurrentItemType = SEL_ITEM_STONECOLUMN
                                                                    CurrentItemIndex = listOfTunnelsInReach(0)
                                                                    ' For stone columns, soil zones and mesh zones,
                                                                    ' SEL_j repeats CurrentItemIndex; for tunnels it
                                                                    ' holds a region index.
                                                                    SEL_j = CurrentItemIndex
                                                                    GeneralActMenu.Show(Me, MouseCur)
                                                                    GoTo skiphere
                                                                End If
                                                            End If
                                                        End If
                                                    End If
                                                    ' The list is replaced before each of the next two
                                                    ' checks, so a stone column result is not read as a
                                                    ' soil zone or mesh zone hit.
                                                    listOfTunnelsInReach = New List(Of Integer)
                                                    If P3.DesignSections(SectionCur).SoilZones.Count > 0 Then
                                                        listOfTunnelsInReach = SoilZone.ReturnDetectedList(MouseCur.X, MouseCur.Y, P3.DesignSections(SectionCur).SoilZones)
                                                        If Not listOfTunnelsInReach Is Nothing Then
                                                            If listOfTunnelsInReach.Count > 0 Then
                                                                ' Here + joins two strings just as & would, and the
                                                                ' zone's Name follows the prefix.
                                                                r = "Layer zone: " + P3.DesignSections(SectionCur).SoilZones(listOfTunnelsInReach(0)).Name
                                                                If ButtonIsRight Then
                                                                    CurrentItemType = SEL_ITEM_SOILZONE
                                                                    CurrentItemIndex = listOfTunnelsInReach(0)
                                                                    SEL_j = CurrentItemIndex
                                                                    GeneralActMenu.Show(Me, MouseCur)
                                                                    GoTo skiphere
                                                                End If
                                                            End If
                                                        End If
                                                    End If
                                                    listOfTunnelsInReach = New List(Of Int32)
                                                    If P3.DesignSections(SectionCur).MeshRefinements.Count > 0 Then
                                                        listOfTunnelsInReach = MeshZone.ReturnDetectedList(MouseCur.X, MouseCur.Y, P3.DesignSections(SectionCur).MeshRefinements)
                                                        If Not listOfTunnelsInReach Is Nothing Then
                                                            If listOfTunnelsInReach.Count > 0 Then
                                                                r = "Mesh zone: " + P3.DesignSections(SectionCur).MeshRefinements(listOfTunnelsInReach(0)).Name
                                                                If ButtonIsRight Then
                                                                    CurrentItemType = SEL_ITEM_MESHZONE
                                                                    CurrentItemIndex = listOfTunnelsInReach(0)
                                                                    SEL_j = CurrentItemIndex
                                                                    GeneralActMenu.Show(Me, MouseCur)
                                                                    GoTo skiphere
                                                                End If
                                                            End If
                                                        End If
                                                    End If

                                                    ' No earlier check ended the search, so a
                                                    ' right-click gets the general context menu.
                                                    If ButtonIsRight Then
                                                        ' Reached only when every earlier check either
                                                        ' missed or set a label without jumping to skiphere.
                                                        CNTM_Right.Show(Me, MouseCur)
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End With

' Every hit jumps here. r is written even when empty, so a stale description is cleared.
skiphere:
            STB.Panels(4).Text = r
        Catch ex As Exception

        End Try

        ' Editors only set UpdateGenTreeNow. The repaint happens once here, and the flag is
        ' cleared so the next call does not repaint again.
        If UpdateGenTreeNow Then
            ' Invalidate only marks the parent form for repainting, while Refresh repaints this
            ' form straight away.
            Me.ParentForm.Invalidate()
            UpdateGenTreeNow = False
            Me.Refresh()
        End If

        ' The click flags are cleared on every exit, including after a zoom or a swallowed
        ' exception. This makes one click act only once; otherwise the next mouse move would
        ' reopen the same editor or menu.
        UserDoubleClick = False
        ButtonIsLeft = False
        ButtonIsRight = False
    End Sub

End Class
End Namespace
