' Builds the surface outline of a breakwater cross-section for a design section from an
' EmbankmentTemplate. FindBreakwaterBasePoints chooses a builder by template type: single slope,
' two slopes with a slope break, or two slopes with a flat berm. Any other type goes to the
' embankment routine. Each builder takes the ground profile from
' SlidingSurface.SetGroundSurfaceArray and runs the side slopes down from the crests to that
' ground. It then splices in optional left toe-berm and right toe/core-extension points, sorts the
' points by X and returns a label list that names each point by index. The two toe soil-zone
' generators read those labels back to find berm corners, so the labels and points must stay
' aligned index for index.
Option Strict Off
Option Explicit On
Imports System.Data.OleDb
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports Deepex
Imports Mda3Net
Imports BitMiracle.LibTiff.Classic
Imports Microsoft.VisualBasic.FileIO
Imports System.Security.Cryptography
Imports System.Xml.Serialization
Namespace DEEPEX2014
Partial Module MOD_DesignSectionClass

    Partial Public Class DesignSection
        ''' <summary>
        ''' Template types 1, 2 and 3 return a label list whose entries match FinalSurfacePoints
        ''' index for index, and PTS receives the outermost points. Any other type returns Nothing,
        ''' so callers must handle a missing label list.
        ''' </summary>
        Public Function FindBreakwaterBasePoints(ByRef MyN As Integer, ByRef PTS As List(Of Dpoint), ByRef FinalSurfacePoints As List(Of Dpoint), ByRef P3 As Project3D_Deep, ByRef T As EmbankmentTemplate, ByRef ELREF As Double, ByRef Xref As Double) As List(Of String)
            Dim resultList As List(Of String) = Nothing
            Select Case T.TYPE
                Case 1
                    resultList = FindBreakwaterBasePoints_Single(MyN, PTS, FinalSurfacePoints, P3, T, ELREF, Xref)
                Case 2
                    resultList = FindBreakwaterBasePoints_TwoSlopes(MyN, PTS, FinalSurfacePoints, P3, T, ELREF, Xref)
                Case 3
                    resultList = FindBreakwaterBasePoints_TwoSlopesFlat(MyN, PTS, FinalSurfacePoints, P3, T, ELREF, Xref)
                ' In this branch FinalSurfacePoints must already refer to a list, because it is
                ' cleared in place and refilled with the same Dpoint items that the embankment
                ' routine placed in PTS.
                Case Else
                    FindEmbankmentBasePoints(MyN, PTS, P3, T, ELREF, Xref)
                    FinalSurfacePoints.Clear()
                    For Each myPTS As Dpoint In PTS
                        FinalSurfacePoints.Add(myPTS)
                    Next
            End Select

            Return resultList
        End Function


        ''' <summary>
        ''' Single-slope outline: the sea side runs at SLOPE_LEFT_V/SLOPE_LEFT_H from the sea-side
        ''' crest down to ground, and the harbor side runs at SLOPE_RIGHT_V/SLOPE_RIGHT_H from the
        ''' harbor-side crest down to ground. LPTS receives the full outline and PTS receives only
        ''' its leftmost and rightmost points.
        ''' </summary>
        Private Function FindBreakwaterBasePoints_Single(ByRef MyN As Integer, ByRef PTS As List(Of Dpoint), ByRef LPTS As List(Of Dpoint), ByRef P33 As Project3D_Deep, ByRef T As EmbankmentTemplate, ByRef ELREF As Double, ByRef Xref As Double) As List(Of String)
            Dim xg() As Double = Nothing
            Dim yg() As Double = Nothing
            ' xg and yg hold the ground profile for section MyN, and every ground intersection
            ' below, including those in the toe helpers, is taken against these arrays.
            Call SlidingSurface.SetGroundSurfaceArray(MyN, Me, xg, yg, True)

            Dim SeaSideSlope As Double = (T.SLOPE_LEFT_V / T.SLOPE_LEFT_H)
            Dim HarborSideSlope As Double = (T.SLOPE_RIGHT_V / T.SLOPE_RIGHT_H)
            PTS.Clear()
            ' LPTS is passed ByRef, so assigning a new list here replaces the caller's list. The
            ' dispatcher's FinalSurfacePoints therefore ends up referring to this new list.
            LPTS = New List(Of Dpoint)
            Dim SeaSideCrestLocation As Double = T.GetSeaSideCrestX(Xref)
            Dim HarborSideCrestLocation As Double = T.GetHarborSideCrestX(Xref)
            ' The wall width always comes from the first wall of the first design section, so the
            ' project must hold at least one section with at least one wall.
            Dim HarborSideTopLocation As Double = T.GetHarborSideSurfaceX0(Xref, P33.DesignSections(0).MyWall(0).W)

            Dim SeaSideTopElevation As Double = T.GetSeasideTopElevation()
            Dim HarborSideTopElevation As Double = T.GetHarborSideTopElevation()



            Dim PT_SEA_SIDE_BASE As New Dpoint
            Dim PT_HARBOR_SIDE_BASE As New Dpoint
            Dim PT_HARBOR_TOP_POINT As New Dpoint
            Dim PT_SEA_SIDE_TOP_POINT As New Dpoint

            ' Four fixed top points are built in left-to-right order: sea-side crest, reference
            ' line at Xref (both at the sea-side top elevation), then the harbor-side surface
            ' start and the harbor-side crest (both at the harbor-side top elevation).
            Dim PT_SEA_SIDE_CREST_POINT As New Dpoint
            PT_SEA_SIDE_CREST_POINT.X = SeaSideCrestLocation
            PT_SEA_SIDE_CREST_POINT.Y = SeaSideTopElevation

            Dim PT_REF_LINE_SEA_TO_HARBOR As New Dpoint
            PT_REF_LINE_SEA_TO_HARBOR.X = Xref
            PT_REF_LINE_SEA_TO_HARBOR.Y = SeaSideTopElevation

            Dim PT_SEA_SIDE_SURFACE_POINT As New Dpoint
            PT_SEA_SIDE_SURFACE_POINT.X = HarborSideTopLocation
            PT_SEA_SIDE_SURFACE_POINT.Y = HarborSideTopElevation

            Dim PT_HARBOR_SIDE_CREST_POINT As New Dpoint
            PT_HARBOR_SIDE_CREST_POINT.X = HarborSideCrestLocation
            PT_HARBOR_SIDE_CREST_POINT.Y = HarborSideTopElevation

            Dim ii As Integer
            Dim jj As Integer

            ' The harbor slope is cast with a negative gradient, so it falls as X grows. If it
            ' never meets the ground, the harbor end point is placed on the harbor crest itself.
            If Not (Find_Line_SurfaceIntersectionFromPoint(HarborSideCrestLocation, HarborSideTopElevation, -HarborSideSlope, PT_HARBOR_TOP_POINT.X, PT_HARBOR_TOP_POINT.Y, xg, yg, False, ii, jj)) Then
                PT_HARBOR_TOP_POINT.X = HarborSideCrestLocation
                PT_HARBOR_TOP_POINT.Y = HarborSideTopElevation
            End If

            ' The sea slope uses a positive gradient, so it falls toward smaller X. Without a
            ' ground hit, the left end point is set to the sea-side crest.
            If Not (Find_Line_SurfaceIntersectionFromPoint(SeaSideCrestLocation, SeaSideTopElevation, SeaSideSlope, PT_SEA_SIDE_TOP_POINT.X, PT_SEA_SIDE_TOP_POINT.Y, xg, yg, True, ii, jj)) Then
                PT_SEA_SIDE_TOP_POINT.X = SeaSideCrestLocation
                PT_SEA_SIDE_TOP_POINT.Y = SeaSideTopElevation
            End If

            PT_SEA_SIDE_BASE.X = HarborSideCrestLocation
            PT_SEA_SIDE_BASE.Y = HarborSideTopElevation

            PT_HARBOR_SIDE_BASE.X = SeaSideCrestLocation
            PT_HARBOR_SIDE_BASE.Y = SeaSideTopElevation

            ' LISTPOS is kept parallel to LPTS. Each label added here names the point added at the
            ' same index, and the soil-zone generators rely on this pairing.
            Dim LISTPOS As New List(Of String)
            ' With a left toe, the ground point of the sea slope is used only as the base for the
            ' toe geometry and is not itself added. The toe's topmost point, labelled SURFACE_PT,
            ' takes its place, which is why SURFACE_PT_LEFT_LIMIT is not added in this branch.
            If T.TOE_BERM_WIDTH > 0.0# And T.SPECIFY_TOE_ON_LEFT Then ' ADD TOE BERM GEOMETRY
                Dim dd As Double = T.SLOPE_LEFT_V / T.SLOPE_LEFT_H
                LISTPOS = AddToeBermGeometry(LPTS, PT_SEA_SIDE_TOP_POINT, T, xg, yg, dd)
                LPTS.Add(PT_SEA_SIDE_CREST_POINT)
                LPTS.Add(PT_REF_LINE_SEA_TO_HARBOR)
                LPTS.Add(PT_SEA_SIDE_SURFACE_POINT)
                LPTS.Add(PT_HARBOR_SIDE_CREST_POINT)
                ' For a revetment the outline stops at the harbor crest, so neither the harbor
                ' ground point nor its label is added, and the right-side extension below is
                ' skipped.
                If Not T.IsRevetment Then
                    LPTS.Add(PT_HARBOR_TOP_POINT)
                End If
                LISTPOS.Add("SURFACE_PT_TOP_LEFT")
                LISTPOS.Add("SURFACE_PT_TOP_AT_WALL")
                LISTPOS.Add("SURFACE_PT_RIGHT_OF_WALL")
                LISTPOS.Add("SURFACE_PT_TOP_RIGHT")
                If Not T.IsRevetment Then
                    LISTPOS.Add("SURFACE_PT_RIGHT_LIMIT")
                End If
            Else
                LPTS.Add(PT_SEA_SIDE_TOP_POINT)
                LPTS.Add(PT_SEA_SIDE_CREST_POINT)
                LPTS.Add(PT_REF_LINE_SEA_TO_HARBOR)
                LPTS.Add(PT_SEA_SIDE_SURFACE_POINT)
                LPTS.Add(PT_HARBOR_SIDE_CREST_POINT)
                If Not T.IsRevetment Then
                    LPTS.Add(PT_HARBOR_TOP_POINT)
                End If
                LISTPOS.Add("SURFACE_PT_LEFT_LIMIT")
                LISTPOS.Add("SURFACE_PT_TOP_LEFT")
                LISTPOS.Add("SURFACE_PT_TOP_AT_WALL")
                LISTPOS.Add("SURFACE_PT_RIGHT_OF_WALL")
                LISTPOS.Add("SURFACE_PT_TOP_RIGHT")
                If Not T.IsRevetment Then
                    LISTPOS.Add("SURFACE_PT_RIGHT_LIMIT")
                End If
            End If

            If Not T.IsRevetment Then
                If T.SPECIFY_CORE_EXTENSION_RIGHT Or T.SPECIFY_TOE_ON_RIGHT Then
                    ' NNN indexes the harbor ground point, which was added last. For example, with
                    ' no left toe and no revetment, LPTS holds six points and NNN is 5.
                    Dim NNN As Integer = LPTS.Count - 1
                    Dim hd As Double = T.SLOPE_RIGHT_V / T.SLOPE_RIGHT_H
                    Dim TOPBASEPOINT As New Dpoint

                    TOPBASEPOINT.X = PT_HARBOR_TOP_POINT.X
                    TOPBASEPOINT.Y = PT_HARBOR_TOP_POINT.Y
                    Dim LISTPOSRIGHT As List(Of String) = AddToeBermExtensionGeometryRight(LPTS, TOPBASEPOINT, T, xg, yg, hd)

                    If LISTPOSRIGHT IsNot Nothing Then
                        If LISTPOSRIGHT.Count > 0 Then
                            ' The extension replaces the harbor ground point. Removing it from
                            ' both lists at NNN before the new labels are appended keeps labels
                            ' and points aligned, because the helper has already appended its
                            ' points after index NNN.
                            LPTS.RemoveAt(NNN)
                            LISTPOS.RemoveAt(NNN)
                            LISTPOS.AddRange(LISTPOSRIGHT)

                        End If
                    End If
                End If

            End If


            ' The sort reorders LPTS but not LISTPOS, so the labels stay correct only while the
            ' points were appended in ascending X. PTS receives the minimum-X and maximum-X
            ' points, and stays empty if there are two points or fewer.
            If LPTS.Count > 2 Then
                Call SortDpointsByX(LPTS)
                Dim FinalList As New List(Of Dpoint)

                PTS.Add(LPTS.Item(0))
                PTS.Add(LPTS.Item(LPTS.Count - 1))

            End If
            Return LISTPOS
        End Function
        ''' <summary>
        ''' Two-slope outline: the sea side runs from the crest down to the elevation
        ''' BermFlat_Elevation, then continues at the steeper or flatter front slope FrontSlope_H_V
        ''' until it meets the ground. The harbor side and the right extensions are the same as in
        ''' the single-slope builder.
        ''' </summary>
        Private Function FindBreakwaterBasePoints_TwoSlopes(ByRef MyN As Integer, ByRef PTS As List(Of Dpoint), ByRef LPTS As List(Of Dpoint), ByRef P33 As Project3D_Deep, ByRef T As EmbankmentTemplate, ByRef ELREF As Double, ByRef Xref As Double) As List(Of String)
            Dim STOPELEV As Double = T.BermFlat_Elevation
            Dim STOPSLOPEH As Double = T.FrontSlope_H_V

            Dim xg() As Double = Nothing
            Dim yg() As Double = Nothing
            Call SlidingSurface.SetGroundSurfaceArray(MyN, Me, xg, yg, True)

            Dim SeaSideSlope As Double = (T.SLOPE_LEFT_V / T.SLOPE_LEFT_H)
            Dim HarborSideSlope As Double = (T.SLOPE_RIGHT_V / T.SLOPE_RIGHT_H)
            ' FrontSlope_H_V is horizontal over vertical, so its inverse is the rise-over-run
            ' gradient expected by the intersection routine. It must be nonzero.
            Dim STOPSLOPEInv As Double = 1.0# / STOPSLOPEH

            PTS.Clear()
            LPTS = New List(Of Dpoint)
            Dim SeaSideCrestLocation As Double = T.GetSeaSideCrestX(Xref)
            Dim HarborSideCrestLocation As Double = T.GetHarborSideCrestX(Xref)
            ' Unlike the single-slope builder, this passes a wall width of zero instead of the
            ' first section's wall width.
            Dim HarborSideTopLocation As Double = T.GetHarborSideSurfaceX0(Xref, 0.0#)

            Dim SeaSideTopElevation As Double = T.GetSeasideTopElevation()
            Dim HarborSideTopElevation As Double = T.GetHarborSideTopElevation()


            Dim PT_SEA_SIDE_CREST_POINT As New Dpoint
            PT_SEA_SIDE_CREST_POINT.X = SeaSideCrestLocation
            PT_SEA_SIDE_CREST_POINT.Y = SeaSideTopElevation

            Dim PT_REF_LINE_SEA_TO_HARBOR As New Dpoint
            PT_REF_LINE_SEA_TO_HARBOR.X = Xref
            PT_REF_LINE_SEA_TO_HARBOR.Y = SeaSideTopElevation

            Dim PT_SEA_SIDE_SURFACE_POINT As New Dpoint
            PT_SEA_SIDE_SURFACE_POINT.X = HarborSideTopLocation
            PT_SEA_SIDE_SURFACE_POINT.Y = HarborSideTopElevation

            Dim PT_HARBOR_SIDE_CREST_POINT As New Dpoint
            PT_HARBOR_SIDE_CREST_POINT.X = HarborSideCrestLocation
            PT_HARBOR_SIDE_CREST_POINT.Y = HarborSideTopElevation

            Dim deltaSTOP As Double = SeaSideTopElevation - STOPELEV

            ' The slope break lies where the upper sea slope reaches the berm elevation. For
            ' example, crest X 20 at elevation 5, berm elevation -2 and a sea slope of 1/1.5 give
            ' a drop of 7 and a run of 10.5, so the break is at (9.5, -2).
            Dim STOPLOCATION As Double = SeaSideCrestLocation - (deltaSTOP / SeaSideSlope)

            Dim PT_STOP As New Dpoint

            PT_STOP.X = STOPLOCATION
            PT_STOP.Y = STOPELEV

            Dim PT_HARBOR_TOP_POINT As New Dpoint
            Dim PT_SEA_SIDE_TOP_POINT As New Dpoint
            Dim ii As Integer
            Dim jj As Integer

            If Not (Find_Line_SurfaceIntersectionFromPoint(HarborSideCrestLocation, HarborSideTopElevation, -HarborSideSlope, PT_HARBOR_TOP_POINT.X, PT_HARBOR_TOP_POINT.Y, xg, yg, False, ii, jj)) Then
                PT_HARBOR_TOP_POINT.X = HarborSideCrestLocation
                PT_HARBOR_TOP_POINT.Y = HarborSideTopElevation
            End If

            ' The lower slope starts at the break point. If it misses the ground, the left end
            ' collapses onto the break point, and the list then holds two coincident points.
            If Not Find_Line_SurfaceIntersectionFromPoint(STOPLOCATION, STOPELEV, STOPSLOPEInv, PT_SEA_SIDE_TOP_POINT.X, PT_SEA_SIDE_TOP_POINT.Y, xg, yg, True, ii, jj) Then
                PT_SEA_SIDE_TOP_POINT.X = STOPLOCATION
                PT_SEA_SIDE_TOP_POINT.Y = STOPELEV
            End If

            Dim LISTPOS As New List(Of String)
            ' The toe berm is built on the lower front slope, so its gradient, not the upper sea
            ' slope, sets the berm start position.
            If T.TOE_BERM_WIDTH > 0.0# And T.SPECIFY_TOE_ON_LEFT Then ' ADD TOE BERM GEOMETRY
                LISTPOS = AddToeBermGeometry(LPTS, PT_SEA_SIDE_TOP_POINT, T, xg, yg, STOPSLOPEInv)
                LPTS.Add(PT_STOP)
                LISTPOS.Add("SURFACE_PT_SLOPE_BREAK")
                LPTS.Add(PT_SEA_SIDE_CREST_POINT)
                LISTPOS.Add("SURFACE_PT_TOP_LEFT")
                LPTS.Add(PT_REF_LINE_SEA_TO_HARBOR)
                LISTPOS.Add("SURFACE_PT_TOP_AT_WALL")
                LPTS.Add(PT_SEA_SIDE_SURFACE_POINT)
                LISTPOS.Add("SURFACE_PT_RIGHT_OF_WALL")
                LPTS.Add(PT_HARBOR_SIDE_CREST_POINT)
                LISTPOS.Add("SURFACE_PT_TOP_RIGHT")
                If Not T.IsRevetment Then
                    LPTS.Add(PT_HARBOR_TOP_POINT)
                    LISTPOS.Add("SURFACE_PT_RIGHT_LIMIT")
                End If
            Else
                LPTS.Add(PT_SEA_SIDE_TOP_POINT)
                LISTPOS.Add("SURFACE_PT_LEFT_LIMIT")
                LPTS.Add(PT_STOP)
                LISTPOS.Add("SURFACE_PT_SLOPE_BREAK")
                LPTS.Add(PT_SEA_SIDE_CREST_POINT)
                LISTPOS.Add("SURFACE_PT_TOP_LEFT")
                LPTS.Add(PT_REF_LINE_SEA_TO_HARBOR)
                LISTPOS.Add("SURFACE_PT_TOP_AT_WALL")
                LPTS.Add(PT_SEA_SIDE_SURFACE_POINT)
                LISTPOS.Add("SURFACE_PT_RIGHT_OF_WALL")
                LPTS.Add(PT_HARBOR_SIDE_CREST_POINT)
                LISTPOS.Add("SURFACE_PT_TOP_RIGHT")
                If Not T.IsRevetment Then
                    LPTS.Add(PT_HARBOR_TOP_POINT)
                    LISTPOS.Add("SURFACE_PT_RIGHT_LIMIT")
                End If
            End If
            ' Right-side handling matches the single-slope builder: the harbor ground point at NNN
            ' is swapped for the extension points, keeping labels aligned.
            If Not T.IsRevetment Then
                If T.SPECIFY_CORE_EXTENSION_RIGHT Or T.SPECIFY_TOE_ON_RIGHT Then
                    Dim NNN As Integer = LPTS.Count - 1
                    Dim hd As Double = T.SLOPE_RIGHT_V / T.SLOPE_RIGHT_H
                    Dim TOPBASEPOINT As New Dpoint

                    TOPBASEPOINT.X = PT_HARBOR_TOP_POINT.X
                    TOPBASEPOINT.Y = PT_HARBOR_TOP_POINT.Y
                    Dim LISTPOSRIGHT As List(Of String) = AddToeBermExtensionGeometryRight(LPTS, TOPBASEPOINT, T, xg, yg, hd)

                    If LISTPOSRIGHT IsNot Nothing Then
                        If LISTPOSRIGHT.Count > 0 Then
                            LPTS.RemoveAt(NNN)
                            LISTPOS.RemoveAt(NNN)
                            LISTPOS.AddRange(LISTPOSRIGHT)

                        End If
                    End If
                End If
            End If
            ' Reduces the sorted outline to its two outer extents for PTS, as in the other
            ' builders.
            If LPTS.Count > 2 Then
                Call SortDpointsByX(LPTS)
                PTS.Add(LPTS.Item(0))
                PTS.Add(LPTS.Item(LPTS.Count - 1))

            End If
            Return LISTPOS
        End Function
        ''' <summary>
        ''' Two slopes with a flat berm: the upper sea slope drops to BermFlat_Elevation, runs level
        ''' for BermLengthFlat toward smaller X, and then the front slope descends from the berm's
        ''' seaward end to the ground.
        ''' </summary>
        Private Function FindBreakwaterBasePoints_TwoSlopesFlat(ByRef MyN As Integer, ByRef PTS As List(Of Dpoint), ByRef LPTS As List(Of Dpoint), ByRef P33 As Project3D_Deep, ByRef T As EmbankmentTemplate, ByRef ELREF As Double, ByRef Xref As Double) As List(Of String)
            Dim BERMLENGHT As Double = T.BermLengthFlat
            Dim STOPELEV As Double = T.BermFlat_Elevation
            Dim STOPSLOPEH As Double = T.FrontSlope_H_V

            Dim xg() As Double = Nothing
            Dim yg() As Double = Nothing
            Call SlidingSurface.SetGroundSurfaceArray(MyN, Me, xg, yg, True)

            Dim SeaSideSlope As Double = (T.SLOPE_LEFT_V / T.SLOPE_LEFT_H)
            Dim HarborSideSlope As Double = (T.SLOPE_RIGHT_V / T.SLOPE_RIGHT_H)
            Dim STOPSLOPEInv As Double = 1.0# / STOPSLOPEH

            PTS.Clear()
            LPTS = New List(Of Dpoint)
            Dim SeaSideCrestLocation As Double = T.GetSeaSideCrestX(Xref)
            Dim HarborSideCrestLocation As Double = T.GetHarborSideCrestX(Xref)
            Dim HarborSideTopLocation As Double = T.GetHarborSideSurfaceX0(Xref, 0.0#)

            Dim SeaSideTopElevation As Double = T.GetSeasideTopElevation()
            Dim HarborSideTopElevation As Double = T.GetHarborSideTopElevation()


            Dim PT_SEA_SIDE_CREST_POINT As New Dpoint
            PT_SEA_SIDE_CREST_POINT.X = SeaSideCrestLocation
            PT_SEA_SIDE_CREST_POINT.Y = SeaSideTopElevation

            Dim PT_REF_LINE_SEA_TO_HARBOR As New Dpoint
            PT_REF_LINE_SEA_TO_HARBOR.X = Xref
            PT_REF_LINE_SEA_TO_HARBOR.Y = SeaSideTopElevation

            Dim PT_SEA_SIDE_SURFACE_POINT As New Dpoint
            PT_SEA_SIDE_SURFACE_POINT.X = HarborSideTopLocation
            PT_SEA_SIDE_SURFACE_POINT.Y = HarborSideTopElevation

            Dim PT_HARBOR_SIDE_CREST_POINT As New Dpoint
            PT_HARBOR_SIDE_CREST_POINT.X = HarborSideCrestLocation
            PT_HARBOR_SIDE_CREST_POINT.Y = HarborSideTopElevation

            Dim deltaSTOP As Double = SeaSideTopElevation - STOPELEV

            Dim STOPLOCATION As Double = SeaSideCrestLocation - (deltaSTOP / SeaSideSlope)

            Dim PT_STOP As New Dpoint

            PT_STOP.X = STOPLOCATION
            PT_STOP.Y = STOPELEV

            ' Continuing the two-slope example, a break at X 9.5 with a berm length of 4 puts the
            ' seaward end of the flat berm at (5.5, -2). A length of zero makes both berm points
            ' coincide.
            Dim ENDFLATBERMLOCATION As Double = STOPLOCATION - BERMLENGHT

            Dim PT_ENDFLATBERM As New Dpoint

            PT_ENDFLATBERM.X = ENDFLATBERMLOCATION
            PT_ENDFLATBERM.Y = STOPELEV
            Dim PT_HARBOR_TOP_POINT As New Dpoint
            Dim PT_SEA_SIDE_TOP_POINT As New Dpoint
            Dim ii As Integer
            Dim jj As Integer

            If Not (Find_Line_SurfaceIntersectionFromPoint(HarborSideCrestLocation, HarborSideTopElevation, -HarborSideSlope, PT_HARBOR_TOP_POINT.X, PT_HARBOR_TOP_POINT.Y, xg, yg, False, ii, jj)) Then
                PT_HARBOR_TOP_POINT.X = HarborSideCrestLocation
                PT_HARBOR_TOP_POINT.Y = HarborSideTopElevation
            End If

            ' The lower slope starts from the seaward end of the flat berm, not from the slope
            ' break. Without a ground hit, the berm end also serves as the left end point.
            If Not Find_Line_SurfaceIntersectionFromPoint(ENDFLATBERMLOCATION, STOPELEV, STOPSLOPEInv, PT_SEA_SIDE_TOP_POINT.X, PT_SEA_SIDE_TOP_POINT.Y, xg, yg, True, ii, jj) Then
                PT_SEA_SIDE_TOP_POINT.X = ENDFLATBERMLOCATION
                PT_SEA_SIDE_TOP_POINT.Y = STOPELEV
            End If

            Dim LISTPOS As New List(Of String)
            ' Both flat-berm points are labelled after the toe labels. In ascending X,
            ' SURFACE_PT_END_FLAT_BERM comes before SURFACE_PT_START_FLAT_BERM.
            If T.TOE_BERM_WIDTH > 0.0# And T.SPECIFY_TOE_ON_LEFT Then ' ADD TOE BERM GEOMETRY
                LISTPOS = AddToeBermGeometry(LPTS, PT_SEA_SIDE_TOP_POINT, T, xg, yg, STOPSLOPEInv)
                LPTS.Add(PT_ENDFLATBERM)
                LISTPOS.Add("SURFACE_PT_END_FLAT_BERM")
                LPTS.Add(PT_STOP)
                LISTPOS.Add("SURFACE_PT_START_FLAT_BERM")
                LPTS.Add(PT_SEA_SIDE_CREST_POINT)
                LISTPOS.Add("SURFACE_PT_TOP_LEFT")
                LPTS.Add(PT_REF_LINE_SEA_TO_HARBOR)
                LISTPOS.Add("SURFACE_PT_TOP_AT_WALL")
                LPTS.Add(PT_SEA_SIDE_SURFACE_POINT)
                LISTPOS.Add("SURFACE_PT_RIGHT_OF_WALL")
                LPTS.Add(PT_HARBOR_SIDE_CREST_POINT)
                LISTPOS.Add("SURFACE_PT_TOP_RIGHT")
                If Not T.IsRevetment Then
                    LPTS.Add(PT_HARBOR_TOP_POINT)
                    LISTPOS.Add("SURFACE_PT_RIGHT_LIMIT")
                End If
            Else
                LPTS.Add(PT_SEA_SIDE_TOP_POINT)
                LISTPOS.Add("SURFACE_PT_LEFT_LIMIT")
                LPTS.Add(PT_ENDFLATBERM)
                LISTPOS.Add("SURFACE_PT_END_FLAT_BERM")
                LPTS.Add(PT_STOP)
                LISTPOS.Add("SURFACE_PT_START_FLAT_BERM")
                LPTS.Add(PT_SEA_SIDE_CREST_POINT)
                LISTPOS.Add("SURFACE_PT_TOP_LEFT")
                LPTS.Add(PT_REF_LINE_SEA_TO_HARBOR)
                LISTPOS.Add("SURFACE_PT_TOP_AT_WALL")
                LPTS.Add(PT_SEA_SIDE_SURFACE_POINT)
                LISTPOS.Add("SURFACE_PT_RIGHT_OF_WALL")
                LPTS.Add(PT_HARBOR_SIDE_CREST_POINT)
                LISTPOS.Add("SURFACE_PT_TOP_RIGHT")
                If Not T.IsRevetment Then
                    LPTS.Add(PT_HARBOR_TOP_POINT)
                    LISTPOS.Add("SURFACE_PT_RIGHT_LIMIT")
                End If
            End If
            ' The same right-side splice as the other builders: the last point is replaced by the
            ' extension points when any are returned.
            If Not T.IsRevetment Then
                If T.SPECIFY_CORE_EXTENSION_RIGHT Or T.SPECIFY_TOE_ON_RIGHT Then
                    Dim NNN As Integer = LPTS.Count - 1
                    Dim hd As Double = T.SLOPE_RIGHT_V / T.SLOPE_RIGHT_H
                    Dim TOPBASEPOINT As New Dpoint

                    TOPBASEPOINT.X = PT_HARBOR_TOP_POINT.X
                    TOPBASEPOINT.Y = PT_HARBOR_TOP_POINT.Y
                    Dim LISTPOSRIGHT As List(Of String) = AddToeBermExtensionGeometryRight(LPTS, TOPBASEPOINT, T, xg, yg, hd)

                    If LISTPOSRIGHT IsNot Nothing Then
                        If LISTPOSRIGHT.Count > 0 Then
                            LPTS.RemoveAt(NNN)
                            LISTPOS.RemoveAt(NNN)
                            LISTPOS.AddRange(LISTPOSRIGHT)
                        End If
                    End If
                End If
            End If
            ' The extents for PTS come from the sorted outline, so they include any toe or
            ' core-extension points.
            If LPTS.Count > 2 Then
                Call SortDpointsByX(LPTS)
                PTS.Add(LPTS.Item(0))
                PTS.Add(LPTS.Item(LPTS.Count - 1))

            End If
            Return LISTPOS
        End Function

        ''' <summary>
        ''' Appends left toe-berm points, built seaward (decreasing X) from the ground point of the
        ''' main slope, and returns their labels in ascending X order. For example, base (0,-10),
        ''' core height 2, berm height 3, gradient 0.5, width 4, toe slope 1.5 and extension 6 give:
        ''' berm start (10,-5), top points at X 9.7 and 5.7, berm end (1.2,-8) and core end
        ''' (-4.8,-8).
        ''' </summary>
        Private Function AddToeBermGeometry(ByRef PTS As List(Of Dpoint), ByRef seaSideBasePoint As Dpoint, ByRef T As EmbankmentTemplate, ByRef xg() As Double, ByRef yg() As Double, ByRef mainSlope As Double) As List(Of String)
            Dim LISTPOSTOE As New List(Of String)
            Dim CORETOEHEIGHT As Double = T.TOE_CORE_HEIGHT

            Dim CORETOEWIDTH As Double = CORETOEHEIGHT / mainSlope
            Dim CORETOEBERMPOINTS As New List(Of Dpoint)
            ' The berm top sits the core height plus the berm height above the ground point of the
            ' main slope. Its horizontal offset ff places the berm start on the main slope at that
            ' elevation.
            Dim elTOE As Double = seaSideBasePoint.Y + T.TOE_CORE_HEIGHT + T.TOE_BERM_HEIGHT
            Dim ff As Double = (T.TOE_CORE_HEIGHT + T.TOE_BERM_HEIGHT) / mainSlope
            ' The first berm step is one tenth of the berm height, so a berm height of 3 gives a
            ' step of 0.3.
            Dim BERMSLOPELENGHT As Double = T.TOE_BERM_HEIGHT / 10.0#


            Dim PT_BERM_START As New Dpoint
            PT_BERM_START.X = seaSideBasePoint.X + ff
            PT_BERM_START.Y = elTOE

            Dim PT_BERM_START_TOP_LEFT As New Dpoint
            PT_BERM_START_TOP_LEFT.X = PT_BERM_START.X - BERMSLOPELENGHT
            PT_BERM_START_TOP_LEFT.Y = elTOE

            Dim PT_BERM_START_TOP_RIGHT As New Dpoint
            ' The variable names follow the build direction toward smaller X. After sorting, this
            ' point carries the TOE_BERM_TOP_LEFT label and PT_BERM_START_TOP_LEFT carries
            ' TOE_BERM_TOP_RIGHT.
            PT_BERM_START_TOP_RIGHT.X = PT_BERM_START_TOP_LEFT.X - T.TOE_BERM_WIDTH
            PT_BERM_START_TOP_RIGHT.Y = elTOE

            Dim PT_BERM_END As New Dpoint
            ' The berm face falls TOE_BERM_HEIGHT at TOE_BERM_SLOPE horizontal per unit of height,
            ' ending at the core top level.
            PT_BERM_END.X = PT_BERM_START_TOP_RIGHT.X - T.TOE_BERM_HEIGHT * T.TOE_BERM_SLOPE
            PT_BERM_END.Y = elTOE - T.TOE_BERM_HEIGHT

            Dim PT_CORE_END As New Dpoint
            PT_CORE_END.X = PT_BERM_END.X - T.TOE_CORE_EXTENSION
            PT_CORE_END.Y = elTOE - T.TOE_BERM_HEIGHT

            Dim pt_Core_Start As New Dpoint
            Dim ii As Integer
            Dim jj As Integer

            ' The core start is where a line with the main gradient from the core end meets the
            ' ground. If it misses, only five points and five labels are added, and the core start
            ' is omitted.
            If Find_Line_SurfaceIntersectionFromPoint(PT_CORE_END.X, PT_CORE_END.Y, mainSlope, pt_Core_Start.X, pt_Core_Start.Y, xg, yg, False, ii, jj) Then
                CORETOEBERMPOINTS.Add(pt_Core_Start)
                CORETOEBERMPOINTS.Add(PT_CORE_END)
                CORETOEBERMPOINTS.Add(PT_BERM_END)
                CORETOEBERMPOINTS.Add(PT_BERM_START_TOP_RIGHT)
                CORETOEBERMPOINTS.Add(PT_BERM_START_TOP_LEFT)
                CORETOEBERMPOINTS.Add(PT_BERM_START)
                LISTPOSTOE.Add("CORE_START_LEFT")
                LISTPOSTOE.Add("CORE_TOP_LEFT")
                LISTPOSTOE.Add("TOE_BERM_START")
                LISTPOSTOE.Add("TOE_BERM_TOP_LEFT")
                LISTPOSTOE.Add("TOE_BERM_TOP_RIGHT")
                LISTPOSTOE.Add("SURFACE_PT")
            Else
                CORETOEBERMPOINTS.Add(PT_CORE_END)
                LISTPOSTOE.Add("CORE_TOP_LEFT")
                CORETOEBERMPOINTS.Add(PT_BERM_END)
                LISTPOSTOE.Add("TOE_BERM_START")
                CORETOEBERMPOINTS.Add(PT_BERM_START_TOP_RIGHT)
                LISTPOSTOE.Add("TOE_BERM_TOP_LEFT")
                CORETOEBERMPOINTS.Add(PT_BERM_START_TOP_LEFT)
                LISTPOSTOE.Add("TOE_BERM_TOP_RIGHT")
                CORETOEBERMPOINTS.Add(PT_BERM_START)
                LISTPOSTOE.Add("SURFACE_PT")
            End If
            ' The labels were listed in ascending X order, so the points are sorted before they
            ' are appended. This lets both lists extend LPTS and LISTPOS index for index.
            Call SortDpointsByX(CORETOEBERMPOINTS)

            PTS.AddRange(CORETOEBERMPOINTS)
            Return LISTPOSTOE


        End Function
        ''' <summary>
        ''' Appends right-side points, built toward larger X from the harbor ground point, and
        ''' returns their labels. The result is an empty list only when neither right-side option is
        ''' set.
        ''' </summary>
        Private Function AddToeBermExtensionGeometryRight(ByRef PTS As List(Of Dpoint), ByRef harborSideBasePoint As Dpoint, ByRef T As EmbankmentTemplate, ByRef xg() As Double, ByRef yg() As Double, ByRef mainSlope As Double) As List(Of String)
            Dim LISTPOSTOE As New List(Of String)
            Dim CORETOEBERMPOINTS As New List(Of Dpoint)
            If Not T.SPECIFY_TOE_ON_RIGHT And Not T.SPECIFY_CORE_EXTENSION_RIGHT Then
                Return LISTPOSTOE
            End If
            ' Core extension without a toe: a level core top runs TOE_CORE_EXTENSION_RIGHT to the
            ' right at TOE_CORE_HEIGHT_RIGHT above the base point, then descends to the ground at
            ' the harbor gradient.
            If T.SPECIFY_CORE_EXTENSION_RIGHT And Not T.SPECIFY_TOE_ON_RIGHT Then
                Dim elTOE As Double = harborSideBasePoint.Y + T.TOE_CORE_HEIGHT_RIGHT
                Dim coreEndPoint As New Dpoint
                coreEndPoint.X = harborSideBasePoint.X + T.TOE_CORE_EXTENSION_RIGHT
                coreEndPoint.Y = elTOE
                Dim coreStartPoint As New Dpoint
                Dim ii As Integer
                Dim jj As Integer
                ' On a ground hit, two points and two labels are added. On a miss, only the core
                ' end point and its label are added.
                If Find_Line_SurfaceIntersectionFromPoint(coreEndPoint.X, coreEndPoint.Y, -mainSlope, coreStartPoint.X, coreStartPoint.Y, xg, yg, True, ii, jj) Then
                    CORETOEBERMPOINTS.Add(coreEndPoint)
                    CORETOEBERMPOINTS.Add(coreStartPoint)
                    LISTPOSTOE.Add("CORE_TOP_RIGHT")
                    LISTPOSTOE.Add("CORE_END_RIGHT")
                Else
                    CORETOEBERMPOINTS.Add(coreEndPoint)
                    LISTPOSTOE.Add("CORE_TOP_RIGHT")
                End If
                Call SortDpointsByX(CORETOEBERMPOINTS)

                PTS.AddRange(CORETOEBERMPOINTS)
                Return LISTPOSTOE
            End If
            If T.SPECIFY_TOE_ON_RIGHT Then
                ' The right toe uses TOE_CORE_HEIGHT and TOE_BERM_HEIGHT, the same fields as the
                ' left toe. The absolute gradient keeps the offset pointing back up the harbor
                ' slope whatever the sign of mainSlope.
                Dim elTOE As Double = harborSideBasePoint.Y + T.TOE_CORE_HEIGHT + T.TOE_BERM_HEIGHT
                Dim ytoe As Double = (T.TOE_CORE_HEIGHT + T.TOE_BERM_HEIGHT) / Math.Abs(mainSlope)
                Dim BERMSLOPELENGHT As Double = T.TOE_BERM_HEIGHT / 10.0#


                Dim PT_BERM_START As New Dpoint()
                ' Example: base (30, -10), core height 2, berm height 3, gradient 0.5, berm width
                ' 4 and toe slope 1.5 give a berm start of (20, -5), top points at X 20.3 and
                ' 24.3, and a berm end of (28.8, -8).
                PT_BERM_START.X = harborSideBasePoint.X - ytoe
                PT_BERM_START.Y = elTOE

                Dim PT_BERM_START_TOP_LEFT As New Dpoint()
                PT_BERM_START_TOP_LEFT.X = PT_BERM_START.X + BERMSLOPELENGHT
                PT_BERM_START_TOP_LEFT.Y = elTOE

                Dim PT_BERM_START_TOP_RIGHT As New Dpoint()
                PT_BERM_START_TOP_RIGHT.X = PT_BERM_START_TOP_LEFT.X + T.TOE_BERM_WIDTH
                PT_BERM_START_TOP_RIGHT.Y = elTOE

                Dim PT_BERM_END As New Dpoint()
                PT_BERM_END.X = PT_BERM_START_TOP_RIGHT.X + T.TOE_BERM_HEIGHT * T.TOE_BERM_SLOPE
                PT_BERM_END.Y = elTOE - T.TOE_BERM_HEIGHT
                ' The points are added in ascending X with their labels alongside, so the later
                ' sort leaves the label pairing unchanged.
                CORETOEBERMPOINTS.Add(PT_BERM_START)
                LISTPOSTOE.Add("SURFACE_PT")
                CORETOEBERMPOINTS.Add(PT_BERM_START_TOP_LEFT)
                LISTPOSTOE.Add("TOE_BERMRIGHT_TOP_LEFT")
                CORETOEBERMPOINTS.Add(PT_BERM_START_TOP_RIGHT)
                LISTPOSTOE.Add("TOE_BERMRIGHT_TOP_RIGHT")
                CORETOEBERMPOINTS.Add(PT_BERM_END)
                LISTPOSTOE.Add("TOE_BERMRIGHT_END")
                ' An optional core extension continues level from the berm end at the core top.
                ' With an extension of 6, the example core end is (34.8, -8), and it then descends
                ' to the ground at the harbor gradient.
                If T.SPECIFY_CORE_EXTENSION_RIGHT Then
                    Dim coreEndPoint As New Dpoint()
                    coreEndPoint.X = PT_BERM_END.X + T.TOE_CORE_EXTENSION_RIGHT
                    coreEndPoint.Y = elTOE - T.TOE_BERM_HEIGHT
                    Dim coreStartPoint As New Dpoint()
                    Dim ii As Integer
                    Dim jj As Integer

                    If Find_Line_SurfaceIntersectionFromPoint(coreEndPoint.X, coreEndPoint.Y, -mainSlope, coreStartPoint.X, coreStartPoint.Y, xg, yg, True, ii, jj) Then
                        CORETOEBERMPOINTS.Add(coreEndPoint)
                        LISTPOSTOE.Add("CORE_TOP_RIGHT")
                        CORETOEBERMPOINTS.Add(coreStartPoint)
                        LISTPOSTOE.Add("CORE_END_RIGHT")
                    Else
                        CORETOEBERMPOINTS.Add(coreEndPoint)
                        LISTPOSTOE.Add("CORE_TOP_RIGHT")
                    End If
                End If
            End If
            Call SortDpointsByX(CORETOEBERMPOINTS)

            PTS.AddRange(CORETOEBERMPOINTS)
            Return LISTPOSTOE
        End Function
        ''' <summary>
        ''' Ascending X sort in place. Equal X values keep their order because only strictly larger
        ''' values are swapped. Lists with fewer than two points are left unchanged.
        ''' </summary>
        Private Sub SortDpointsByX(ByRef points As List(Of Dpoint))
            ' Bubble sort algorithm to sort points by X coordinate
            Dim n As Integer = points.Count
            Dim swapped As Boolean
            For i As Integer = 0 To n - 2
                swapped = False
                For j As Integer = 0 To n - i - 2
                    If points(j).X > points(j + 1).X Then
                        ' Swap elements
                        Dim temp As New Dpoint
                        temp.X = points(j).X
                        temp.Y = points(j).Y
                        ' A swap writes new Dpoint objects with the copied coordinates. After
                        ' sorting, moved slots no longer hold the instances that callers added, so
                        ' references kept elsewhere may not be found in the list.
                        points(j) = New Dpoint With {.X = points(j + 1).X, .Y = points(j + 1).Y}
                        points(j + 1) = temp
                        swapped = True
                    End If
                Next
                ' If no two elements were swapped in the inner loop, then break
                If Not swapped Then
                    Exit For
                End If
            Next
        End Sub
        ''' <summary>
        ''' Builds the left toe-berm soil polygon from the labelled outline. It returns Nothing if
        ''' any needed label is missing, for example when no left toe was added.
        ''' </summary>
        Private Function GenerateBreakWaterToeSoilZone(ByRef valPOS As List(Of String), ByRef surfacePTS As List(Of Dpoint), ByRef MyN As Integer, ByRef embT As EmbankmentTemplate, ByRef nST As Integer, ByRef P3 As Project3D_Deep) As SoilZone
            Dim pos As Integer = valPOS.IndexOf("TOE_BERM_START")
            If pos < 0 Then
                Return Nothing
            End If
            Dim TOEBERMSOILZONE As New SoilZone()
            Dim OTHERPTS As New List(Of Dpoint)
            TOEBERMSOILZONE.Name = "Toe berm"

            ' The label index is used directly on surfacePTS, so this depends on labels and points
            ' being aligned. In the AddToeBermGeometry example, the vertices are (1.2, -8), (5.7,
            ' -5) and (9.7, -5).
            OTHERPTS.Add(New Dpoint With {.X = surfacePTS(pos).X, .Y = surfacePTS(pos).Y})
            pos = valPOS.IndexOf("TOE_BERM_TOP_LEFT")
            If pos < 0 Then
                Return Nothing
            End If
            OTHERPTS.Add(New Dpoint With {.X = surfacePTS(pos).X, .Y = surfacePTS(pos).Y})
            pos = valPOS.IndexOf("TOE_BERM_TOP_RIGHT")
            If pos < 0 Then
                Return Nothing
            End If
            OTHERPTS.Add(New Dpoint With {.X = surfacePTS(pos).X, .Y = surfacePTS(pos).Y})
            ' The fourth vertex mirrors the berm face under the upper right corner. In the example
            ' it is (9.7 + 3 × 1.5, -8) = (14.2, -8), which closes the berm as a trapezoid.
            OTHERPTS.Add(New Dpoint With {.X = surfacePTS(pos).X + embT.TOE_BERM_HEIGHT * embT.TOE_BERM_SLOPE, .Y = surfacePTS(pos).Y - embT.TOE_BERM_HEIGHT})
            ' The soil type comes from the template's toe-berm tag, and the polygon is registered
            ' for section MyN with nST passed through.
            Dim SOILTYPE_INDEX As Integer = BreakwaterGenerateSoilTypeIndex(P3, embT.SOIL_TAG_TOE_BERM)
            Call TOEBERMSOILZONE.SetFromDpointPath(OTHERPTS, MyN, nST, SOILTYPE_INDEX)
            Return TOEBERMSOILZONE

        End Function
        ''' <summary>
        ''' Builds the right toe-berm soil polygon from the labels written by
        ''' AddToeBermExtensionGeometryRight. It returns Nothing when any needed label is missing.
        ''' </summary>
        Private Function GenerateBreakWaterToeSoilZoneRight(ByRef valPOS As List(Of String), ByRef surfacePTS As List(Of Dpoint), ByRef MyN As Integer, ByRef embT As EmbankmentTemplate, ByRef nST As Integer, ByRef P3 As Project3D_Deep) As SoilZone
            Dim pos As Integer = valPOS.IndexOf("TOE_BERMRIGHT_TOP_LEFT")
            If pos < 0 Then
                Return Nothing
            End If
            Dim TOEBERMSOILZONE As New SoilZone()
            Dim OTHERPTS As New List(Of Dpoint)
            TOEBERMSOILZONE.Name = "Toe berm right"
            Dim ptBase As Dpoint = surfacePTS(pos)
            ' The first vertex mirrors the berm face below the top-left corner, so the polygon is
            ' a trapezoid. In the right-toe example it is (20.3 - 4.5, -8) = (15.8, -8).
            OTHERPTS.Add(New Dpoint With {.X = ptBase.X - embT.TOE_BERM_HEIGHT * embT.TOE_BERM_SLOPE, .Y = ptBase.Y - embT.TOE_BERM_HEIGHT})
            OTHERPTS.Add(New Dpoint With {.X = ptBase.X, .Y = ptBase.Y})
            pos = valPOS.IndexOf("TOE_BERMRIGHT_TOP_RIGHT")
            If pos < 0 Then
                Return Nothing
            End If
            OTHERPTS.Add(New Dpoint With {.X = surfacePTS(pos).X, .Y = surfacePTS(pos).Y})
            pos = valPOS.IndexOf("TOE_BERMRIGHT_END")
            If pos < 0 Then
                Return Nothing
            End If
            OTHERPTS.Add(New Dpoint With {.X = surfacePTS(pos).X, .Y = surfacePTS(pos).Y})
            ' The right berm uses the same soil tag as the left berm.
            Dim SOILTYPE_INDEX As Integer = BreakwaterGenerateSoilTypeIndex(P3, embT.SOIL_TAG_TOE_BERM)
            Call TOEBERMSOILZONE.SetFromDpointPath(OTHERPTS, MyN, nST, SOILTYPE_INDEX)
            Return TOEBERMSOILZONE
        End Function
    End Class
End Module
End Namespace
