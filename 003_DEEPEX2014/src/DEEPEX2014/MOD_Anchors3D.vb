' Models ground anchors in a 3D excavation project. Each Anchor3D records how its start is
' attached (wale segment, node, bracing line, tunnel, slab or wall item) and how its far end is
' fixed, together with free and fixed lengths, angles and a per-stage activation array. Geometry
' is built by GetStartNode and GetEndNodes and joined in GetStartEndNodes, which also caches the
' result in DrawNodes; plan drawing, hit-testing, reaction leaders, elevation refresh, load
' splitting and FEM tag lookups all work from that list. Results are stored in the attached
' Support by PerformStructuralChecks and then read for colours, stress text, summary tables and
' costs. Anchors are saved to XML and to a version-gated delimited text format.
Imports System.Xml
Imports DeepEx2014.MOD_3D_Project
Imports DeepEx2014.MOD_Wales3D
Imports DeepEx2014.MOD_Draw2DPlan
Imports DeepEx2014.MOD_NodeClass
Imports DeepEx2014.MOD_NewDrawingFunctions
Imports DeepEx2014.MOD_BoringClass
Imports DeepEx2014.MOD_DesignSectionClass
Imports DeepEx2014.MOD_RC_Slab
Imports DeepEx2014.MOD_3D_Frames
Imports DeepEx2014.MOD_Supports
Imports DeepEx2014.MOD_BracingLine3D
Imports DeepEx2014.MOD_DrawDeepEX2D
Imports DeepEx2014.MODgraphs
Imports DeepEx2014.MOD_WallPerimeters
Imports DeepEx2014.MOD_Slabs3D

Namespace DEEPEX2014
Public Module MOD_Anchors3D


	''' <summary>
	''' Removes the anchor at index n. An index outside the list raises an exception that is
	''' swallowed, so nothing is removed, but the model refresh still runs when UpdateSupportInModel
	''' is True. Passing False lets a batch of deletions share a single refresh.
	''' </summary>
	Sub Delete_Anchor3D(ByRef A3D As List(Of Anchor3D), ByRef n As Int32, Optional ByVal UpdateSupportInModel As Boolean = True)
		Try
			A3D.RemoveAt(n)
		Catch ex As Exception
		End Try
		If UpdateSupportInModel Then Project3D.UpdateSupportsInModel(False)
	End Sub


	''' <summary>
	''' One anchor. ConnectedAtStartType chooses the start attachment and ConnectedAtEndType the far
	''' end, both taking values from the ConnectionType_ constants. Which index and tag fields
	''' matter depends on those types: N1, WS_Index1 and Xoff1 for node or wale starts;
	''' ConnectBracingLineTagStart with X_START.X as the station for bracing lines; X_START and DIR
	''' for tunnels; StartConnectionItemTag for slabs.
	''' </summary>
	Public Class Anchor3D

		Public Name, Tag As String

		''' <summary>
		''' Integer code taken from the ConnectionType_ constants below. UseWale1 and
		''' ConnectToBracingLineStart are derived from it, and ReadXML and FromString may overwrite
		''' it from stored boolean flags.
		''' </summary>
		Public ConnectedAtStartType As Integer
		Public Const ConnectionType_NOT_DEFINED = 0
		Public Const ConnectionType_Wale = 1
		Public Const ConnectionType_NODE = 2
		Public Const ConnectionType_BracingLine = 3
		Public Const ConnectionType_Tunnel = 4
		Public Const ConnectionType_SLAB3D = 5


		''' <summary>
		''' N1 is the node index used when the start is a node. On a wale start (wale WS_Index1) it
		''' instead names the wale end that Xoff1 is measured from. SetStartNode overwrites it.
		''' </summary>
		Public N1, WS_Index1 As Int32
		Public StartWalerTag As String
		Public StartConnectionItemTag As String

		''' <summary>
		''' Distances along the start and end wales, measured from the end named by N1 or N2.
		''' ModifyUnits scales both.
		''' </summary>
		Public Xoff1, Xoff2 As Double
		''' <summary>
		''' With AutoAngle the plan direction is the wale or bracing-line normal plus angleB.
		''' Without it, angleB is an absolute plan bearing (see GetEndNodes).
		''' </summary>
		Public AutoAngle, AutoGEN As Boolean
		Public N2 As Int32
		''' <summary>
		''' Lfree and Lfix are the free and fixed lengths along the anchor. angleZ is the
		''' inclination below horizontal in degrees, with exactly 90 treated as vertical. angleB is
		''' a plan angle in degrees.
		''' </summary>
		Public Lfree, Lfix, angleZ, angleB As Double
		''' <summary>
		''' Index into the project's tieback section array, which supplies diameters, areas, colours
		''' and materials.
		''' </summary>
		Public TB_Index As Int32
		Public WS_Index2 As Int32
		Public EndWalerTag As String

		Public ConnectedAtEndType As Int32
		''' <summary>
		''' In SupportIsActive, UserActive decides whether the anchor's own IsActive array is used
		''' instead of the wale or design-section activation.
		''' </summary>
		Public UserActive As Boolean

		''' <summary>
		''' One activation flag per construction stage, indexed by stage. The parameterless
		''' constructor leaves it Nothing; GetActiveState then reports active, while several other
		''' members read its upper bound directly.
		''' </summary>
		Public IsActive() As Boolean
		''' <summary>
		''' Holds forces, capacities and stress ratios per stage. PerformStructuralChecks fills it;
		''' colours, summaries and Return_MaxFX read it.
		''' </summary>
		Public MySupport As Support
		''' <summary>
		''' Screen-space hit-test region, rebuilt by DeterminePath each time the anchor is drawn, or
		''' by DrawPlan for vertical slab anchors.
		''' </summary>
		Public DetectPath As New MOD_NewDrawingFunctions.DetectionPath(0, 0, 0, 0)

		Public ConnectBracingLineTagStart As String
		''' <summary>
		''' For bracing-line connections, X_START.X and X_END.X hold the station along the line, not
		''' a plan coordinate. For tunnel and slab starts, X_START is the actual start point.
		''' </summary>
		Public X_START As New NODE(False)
		Public ConnectBracingLineTagEND As String
		Public X_END As New NODE(False)

		''' <summary>
		''' Cached copy of the last node list built by GetStartEndNodes, which resizes it to 2 or 3
		''' entries.
		''' </summary>
		Public DrawNodes(2) As Node3D
		Public AttachToWallItem As Boolean
		Public AttachToWallItemTag As String
		''' <summary>
		''' "-1" stands for no plate. ToString and FromString restore that value when the field is
		''' empty or absent.
		''' </summary>
		Public AttachStartPlateTag As String = "-1"
		''' <summary>
		''' Read by SupportIsActive only when the timeline display is on; any value above 0 means
		''' active.
		''' </summary>
		Public TimeLineActiveState As Int32 = 0


		Public IsPrestressed As Boolean
		Public Prestress As Double


		''' <summary>
		''' Direction vector used by GetEndNodeFromDirectionVector for tunnel anchors. Lengths come
		''' out true only when it has unit length.
		''' </summary>
		Public DIR As New Node3D

		''' <summary>
		''' These helpers compare the stored connection-type codes and keep no state of their own,
		''' so changing a code changes every branch that reads them.
		''' </summary>
		Function UseWale1() As Boolean
			Dim B As Boolean
			If ConnectedAtStartType = ConnectionType_Wale Then B = True
			Return B
		End Function
		Function UseWale2() As Boolean
			Dim B As Boolean
			If ConnectedAtEndType = ConnectionType_Wale Then B = True
			Return B
		End Function
		Function UseNode2() As Boolean
			Dim B As Boolean
			If ConnectedAtEndType = ConnectionType_NODE Then B = True
			Return B
		End Function
		Function ConnectToBracingLineStart() As Boolean
			Dim B As Boolean
			If ConnectedAtStartType = ConnectionType_BracingLine Then B = True
			Return B
		End Function
		Function ConnectToBracingLineEND() As Boolean
			Dim B As Boolean
			If ConnectedAtEndType = ConnectionType_BracingLine Then B = True
			Return B
		End Function

		''' <summary>
		''' Tunnel link tags. The shared SetTunnel*ToList helpers set them in bulk, and
		''' returnStartItemTag returns TUNNELTAG for tunnel starts.
		''' </summary>
		Public TUNNELTAG As String = ""
		Public TUNNEL_LINESEGTAG As String = ""
		Public TUNNEL_CALCITEM_TAG As String = ""
		Public TUNNEL_CALCITEM_INDEX As Int32 = 0
		''' <summary>
		''' Percent of the total length used as the lateral half-width of the intersection cone in
		''' DrawPlan. A value of 0 or less suppresses the cone.
		''' </summary>
		Public InstallTolerance As Double = 1.0#

		''' <summary>
		''' Tags of other anchors found to intersect this one. Any entry turns the drawing red when
		''' intersection display is on.
		''' </summary>
		Public IntersectedAnchorTAGS As New List(Of String)
		''' <summary>
		''' Leaves IsActive and Tag unset. ReadXMLlist and CloneList use this constructor and then
		''' fill the fields.
		''' </summary>
		Sub New()
			For Each n In DrawNodes
				n = New Node3D
			Next
		End Sub
		''' <summary>
		''' Starts with a single inactive stage and a blank Name and Tag. With OptionSetTag, a
		''' unique tag is taken from the project's anchor counter, which SetTag advances.
		''' </summary>
		Sub New(ByVal OptionSetTag As Boolean, ByRef P3 As Project3D_Deep)
			ReDim IsActive(0)
			Name = " " : Tag = " "
			If OptionSetTag Then
				SetTag(P3.CounterNextAnchor3D)
			End If
			For Each n In DrawNodes
				n = New Node3D
			Next
		End Sub
		''' <summary>
		''' Same as above, but the tag comes from a caller-held counter, which is advanced; IsActive
		''' stays Nothing here.
		''' </summary>
		Sub New(ByVal OptionSetTag As Boolean, ByRef nextTag As Int32)
			Name = " " : Tag = " "
			If OptionSetTag Then
				SetTag(nextTag)
			End If
			For Each n In DrawNodes
				n = New Node3D
			Next
		End Sub

		''' <summary>
		''' Grows IsActive to upper bound nSTMAX and fills the new stages with the last existing
		''' state; for example {False, True} with nSTMAX 4 becomes {False, True, True, True, True}.
		''' Starting from Nothing it creates an all-False array, and a smaller nSTMAX truncates
		''' through ReDim Preserve.
		''' </summary>
		Sub AddStage(ByRef nSTMAX As Int32)
			Dim N As Int32 = -1
			If IsActive IsNot Nothing Then N = IsActive.GetUpperBound(0)
			ReDim Preserve IsActive(nSTMAX)
			If N < 0 Then Exit Sub
			For i = N + 1 To nSTMAX
				Me.IsActive(i) = Me.IsActive(N)
			Next
		End Sub
		''' <summary>
		''' Applies AddStage to every anchor in the list; a Nothing list is ignored, as in the
		''' sibling list helpers below.
		''' </summary>
		Shared Sub AddStage(ByRef nSTMAX As Int32, ByRef L As List(Of Anchor3D))
			If L Is Nothing Then Exit Sub
			For Each v In L
				v.AddStage(nSTMAX)
			Next
		End Sub
		''' <summary>
		''' Removes stage MyN but never the only remaining stage. An index outside 0 to the upper
		''' bound is ignored.
		''' </summary>
		Public Sub DeleteStage(ByRef MyN As Int32)
			Dim Nstage As Int32 = IsActive.GetUpperBound(0)
			If Nstage = 0 Then Exit Sub
			If MyN < 0 Or MyN > Nstage Then Exit Sub
			Array_RemoveItem(Me.IsActive, MyN)
		End Sub
		Shared Sub DeleteStage(ByRef MyN As Int32, ByRef L As List(Of Anchor3D))
			If L Is Nothing Then Exit Sub
			For Each v In L
				v.DeleteStage(MyN)
			Next
		End Sub
		Shared Sub InsertStage(ByRef MyN As Int32, ByRef nSTMAX As Int32, ByRef L As List(Of Anchor3D))
			If L Is Nothing Then Exit Sub
			For Each V In L
				V.InsertStage(MyN, nSTMAX)
			Next
		End Sub
		''' <summary>
		''' First grows the array to nSTMAX, with AddStage copying the last state forward. It then
		''' passes the state currently at MyN to Array_InsertPoint for position MyN, so the inserted
		''' stage starts with the same activation as that stage.
		''' </summary>
		Public Sub InsertStage(ByRef MyN As Int32, ByRef nSTMAX As Int32)
			Dim Nstage As Int32 = IsActive.GetUpperBound(0)
			If Nstage < nSTMAX Then
				For i = Nstage + 1 To nSTMAX
					Me.AddStage(nSTMAX)
				Next
			End If
			Array_InsertPoint(Me.IsActive, Me.IsActive(MyN), MyN)
		End Sub


		''' <summary>
		''' Discards all states: ReDim without Preserve leaves nST+1 False entries.
		''' </summary>
		Sub Resize(ByVal nST As Int32)
			ReDim IsActive(nST)
		End Sub
		''' <summary>
		''' Resizes the support's stage arrays and clears its results through the module helpers,
		''' using the project's slabs and general info.
		''' </summary>
		Sub ResetResults(ByVal nST As Int32, ByRef P3 As Project3D_Deep)
			Redim_Support_Nstages(MySupport, nST, 0)
			REDIM_Support_Results(nST, MySupport, False, P3.Slabs, P3.GeneralInfo)
		End Sub
		''' <summary>
		''' Builds "ANCH3DD_" plus the counter and advances the counter; a counter of 7 yields
		''' "ANCH3DD_7" and leaves 8.
		''' </summary>
		Sub SetTag(ByRef NextTag As Int32)
			Me.Tag = "ANCH3DD_" & NextTag
			NextTag += 1
		End Sub

		''' <summary>
		''' A Nothing array counts as active in every stage. Stages past the last stored entry reuse
		''' that entry, so with upper bound 3 a query for stage 6 returns IsActive(3).
		''' </summary>
		Function GetActiveState(ByRef MyN As Int32) As Boolean
			If IsActive Is Nothing Then
				Return True
			Else
				Dim N = IsActive.GetUpperBound(0)
				N = Math.Min(MyN, N)
				Return IsActive(N)
			End If
		End Function
		''' <summary>
		''' Scans stages 0 to nMAX and returns -1 if none is active.
		''' </summary>
		Function GetFirstActiveStage(ByRef nMAX As Int32) As Int32
			For i = 0 To nMAX
				If GetActiveState(i) Then
					Return i
				End If
			Next
			Return -1
		End Function
		''' <summary>
		''' First inactive stage at or after the first active one. Returns -1 when the anchor is
		''' never active, or is still active through nMAX.
		''' </summary>
		Function GetFirstDeactivatedStage(ByRef nMAX As Int32) As Int32
			Dim nSTART = GetFirstActiveStage(nMAX)
			If nSTART < 0 Then Return -1
			For i = nSTART To nMAX
				If Not GetActiveState(i) Then Return i
			Next
			Return -1
		End Function
		''' <summary>
		''' The first block extends IsActive to cover the larger index and copies the previous last
		''' state forward; the second sets stages iST1 to iST2 True. With IsActive Nothing, both
		''' blocks throw and are swallowed, so nothing changes. An iST1 greater than iST2 also
		''' changes nothing.
		''' </summary>
		Sub SetActive(ByRef iST1 As Int32, ByRef iST2 As Int32)
			Try
				Dim N = IsActive.GetUpperBound(0)
				If N < Math.Max(iST1, iST2) Then
					Dim newN = Math.Max(iST1, iST2)
					ReDim Preserve IsActive(newN)
					If N >= 0 Then
						For i = N To newN
							IsActive(i) = IsActive(N)
						Next
					End If
				End If
			Catch ex As Exception
			End Try
			Try
				For i = iST1 To iST2
					IsActive(i) = True
				Next
			Catch ex As Exception
			End Try
		End Sub
		''' <summary>
		''' Mirror of SetActive that sets the range False, with the same growth and exception
		''' handling.
		''' </summary>
		Sub SetInActive(ByRef iST1 As Int32, ByRef iST2 As Int32)
			Try
				Dim N = IsActive.GetUpperBound(0)
				If N < Math.Max(iST1, iST2) Then
					Dim newN = Math.Max(iST1, iST2)
					ReDim Preserve IsActive(newN)
					If N >= 0 Then
						For i = N To newN
							IsActive(i) = IsActive(N)
						Next
					End If
				End If
			Catch ex As Exception
			End Try
			Try
				For i = iST1 To iST2
					IsActive(i) = False
				Next
			Catch ex As Exception
			End Try
		End Sub

		''' <summary>
		''' Truncates or pads to nST. Padded stages are False, unlike RecheckStages, which copies
		''' the last state.
		''' </summary>
		Sub ResetStages(ByRef nST As Int32)
			ReDim Preserve Me.IsActive(nST)
		End Sub
		''' <summary>
		''' Only grows the array; new stages copy the last stored state, and a shorter nST leaves
		''' the array as it is. IsActive must be allocated.
		''' </summary>
		Sub RecheckStages(ByRef nST As Int32)
			Dim N = IsActive.GetUpperBound(0)
			If nST > N Then
				ReDim Preserve Me.IsActive(nST)
				For i = N + 1 To nST
					IsActive(i) = IsActive(N)
				Next
			End If
		End Sub

		''' <summary>
		''' Stamps the same tunnel tag on every anchor in the list; the three helpers below do the
		''' same for the other tunnel fields.
		''' </summary>
		Shared Sub SetTunnelTagsToList(ByRef v As List(Of Anchor3D), ByRef TUNNL_TAG As String)
			For Each n In v
				n.TUNNELTAG = TUNNL_TAG
			Next
		End Sub
		Shared Sub SetTunnelCaclItemTagsToList(ByRef v As List(Of Anchor3D), ByRef TUNNL_CALCTAG As String)
			For Each n In v
				n.TUNNEL_CALCITEM_TAG = TUNNL_CALCTAG
			Next
		End Sub
		Shared Sub SetTunnelLineSegTagsToList(ByRef v As List(Of Anchor3D), ByRef TUNNL_LINESEGTAG As String)
			For Each n In v
				n.TUNNEL_LINESEGTAG = TUNNL_LINESEGTAG
			Next
		End Sub
		Shared Sub SetTunnelCalcItemIndexToList(ByRef v As List(Of Anchor3D), ByRef TUNNL_CALCITMINDX As Int32)
			For Each n In v
				n.TUNNEL_CALCITEM_INDEX = TUNNL_CALCITMINDX
			Next
		End Sub

		''' <summary>
		''' Draws the anchor in plan from wale nodes NN1 and NN2. The start is moved along the wale
		''' by Xoff1 plus iOFF times the support spacing S, which only type-0 supports provide. The
		''' anchor then runs perpendicular to the wale, turned by angleB, with its plan lengths
		''' reduced by the cosine of the inclination.
		''' </summary>
		Sub DrawPlan_Single(ByRef g As Graphics, ByRef MyTB() As Tieback, ByRef DS() As DesignSection, ByRef NN1 As NODE, ByRef NN2 As NODE, ByRef iOFF As Int32, ByRef WS As List(Of WaleSegment), ByRef MyStage As Int32, ByRef Xo As Int32, ByRef Yo As Int32, ByRef MyG As GraphSetting, ByVal MyI As ProjectInformation, ByRef P3 As Project3D_Deep)
			Dim MyPEN1 As New Pen(Color.DimGray)
			Dim MyBrush As New SolidBrush(Color.Black)
			Dim LS1, LS2, LS3, SPC As Double
			Dim Xs3(2), Ys3(2) As Double
			Dim i As Int32
			' World-to-screen mapping: x becomes Xo + (x - Xmin) * ScaleX, or with ReverseX it is
			' mirrored about Xmax. For example, Xo 20, Xmin 10, ScaleX 5 and x 14 give 40;
			' reversed with Xmax 30 the result is 20 + 16 * 5 = 100.
			LS1 = MyG.ScaleX
			LS2 = MyG.ScaleY
			Dim ReverseX, ReverseY As Double
			Dim mx1, my1 As Double
			If MyG.ReverseX = False Then ReverseX = 1 : mx1 = MyG.Xmin Else ReverseX = -1 : mx1 = MyG.Xmax
			If MyG.ReverseY = False Then ReverseY = 1 : my1 = MyG.Ymin Else ReverseY = -1 : my1 = MyG.Ymax
			Xs3(0) = NN1.X
			Ys3(0) = NN1.Y
			Dim Angle As Double = FindAnglefromX(NN2.X, NN2.Y, Xs3(0), Ys3(0))
			LS3 = WS(Me.WS_Index1).SP_Index

			Dim WP1 = P3.WaleSegments(Me.WS_Index1).WP_Index
			Dim ds_Index1 = P3.WallPerimeters(WP1).DS_Index
			Dim wp_index1 = P3.WaleSegments(Me.WS_Index1).SP_Index
			Dim SP As Double
			' SP stays 0 when the wale has no support index or the support is not type 0, so iOFF
			' then has no effect.
			If wp_index1 >= 0 AndAlso DS(ds_Index1).Supports(wp_index1).Type = 0 Then
				SP = DS(ds_Index1).Supports(wp_index1).S
			Else
				SP = 0
			End If

			Xs3(0) += (Me.Xoff1 + iOFF * SP) * Math.Cos(Angle)
			Ys3(0) += (Me.Xoff1 + iOFF * SP) * Math.Sin(Angle)
			' The direction is recomputed from the raw wale nodes and turned by 90 degrees plus
			' angleB to point away from the wale line.
			Angle = FindAnglefromX(NN2.X, NN2.Y, NN1.X, NN1.Y)
			Angle += RAD(180 - 90)
			Angle += Me.angleB * RAD(180) / 180

			Dim AA As Double
			WP1 = P3.WaleSegments(Me.WS_Index1).WP_Index
			ds_Index1 = P3.WallPerimeters(WP1).DS_Index
			wp_index1 = P3.WaleSegments(Me.WS_Index1).SP_Index
			' The inclination comes from the design-section support when it is type 0, otherwise
			' from angleZ.
			If wp_index1 >= 0 AndAlso DS(ds_Index1).Supports(wp_index1).Type = 0 Then
				AA = DS(ds_Index1).Supports(wp_index1).Angle
			Else
				AA = Me.angleZ
			End If
			Xs3(1) = Xs3(0) + (Math.Cos(RAD(AA)) * Me.Lfree) * Math.Cos(Angle)
			Ys3(1) = Ys3(0) + (Math.Cos(RAD(AA)) * Me.Lfree) * Math.Sin(Angle)
			Xs3(2) = Xs3(0) + (Math.Cos(RAD(AA)) * (Me.Lfree + Me.Lfix)) * Math.Cos(Angle)
			Ys3(2) = Ys3(0) + (Math.Cos(RAD(AA)) * (Me.Lfree + Me.Lfix)) * Math.Sin(Angle)
			Dim X1, Y1, X2, Y2, X3, Y3 As Int32
			X1 = Xo + (Xs3(0) - mx1) * ReverseX * LS1
			Y1 = Yo + (Ys3(0) - my1) * ReverseY * LS2
			X2 = Xo + (Xs3(1) - mx1) * ReverseX * LS1
			Y2 = Yo + (Ys3(1) - my1) * ReverseY * LS2
			X3 = Xo + (Xs3(2) - mx1) * ReverseX * LS1
			Y3 = Yo + (Ys3(2) - my1) * ReverseY * LS2
			MyPEN1.DashStyle = Drawing2D.DashStyle.Solid
			MyPEN1.Color = Color.Black
			Dim indexT As Int32 = Me.TB_Index
			' The fixed zone is drawn only when the far end is not on a wale: first a black base
			' line, then an overlay in the tieback's fix colour at least 6 pixels wide. The
			' width-2 strand line over the whole length is drawn last.
			If Me.UseWale2 = False Then
				If MyI.UnitSystem = 1 Then MyPEN1.Width = Math.Min(MyTB(indexT).Dfix * LS1 / 12, 1) Else MyPEN1.Width = Math.Min(1, MyTB(indexT).Dfix * LS1 * MyI.ConvDX)
				g.DrawLine(MyPEN1, X3, Y3, X2, Y2)
				MyPEN1.Color = MyTB(indexT).FixColor
				MyPEN1.Width = Math.Max(MyPEN1.Width - 2, 6.0#)
				g.DrawLine(MyPEN1, X3, Y3, X2, Y2)
			End If
			MyPEN1.Width = 2
			MyPEN1.Color = MyTB(indexT).StrandColor
			g.DrawLine(MyPEN1, X3, Y3, X1, Y1)
			' Rebuilds the hit-test path from the same screen points, so clicking matches what was
			' drawn.
			DeterminePath(X1, Y1, X2, Y2, X3, Y3, MyTB(Me.TB_Index), MyI, MyG.ScaleX)
		End Sub

		''' <summary>
		''' Convenience overload: draws with the project's own collections and no spacing offset,
		''' using the stage for both activation and results.
		''' </summary>
		Sub DrawPlanQuick(ByRef g As Graphics, ByRef MyStage As Int32, ByRef Xo As Int32, ByRef Yo As Int32, ByRef MyG As GraphSetting, ByRef P3 As Project3D_Deep, ByRef MyDrawResults() As Boolean)
			DrawPlan(g, P3.Tiebacks, P3.DesignSections, P3.NODES, 0, P3.WaleSegments, MyStage, Xo, Yo, MyG, P3.GeneralInfo, MyStage, MyDrawResults, P3.WallPerimeters, P3)
		End Sub
		''' <summary>
		''' Full plan drawing. Node positions come from GetStartEndNodes via SetDrawPlanXY, colours
		''' follow stress results when they are available, and recorded intersections turn the
		''' anchor red. A vertical slab anchor projects to a point and is drawn as a filled square;
		''' every other anchor is drawn as a line with an optional tolerance cone.
		''' </summary>
		Sub DrawPlan(ByRef g As Graphics, ByRef MyTB() As Tieback, ByRef DS() As DesignSection, ByRef NN As List(Of NODE), ByRef iOFF As Int32, ByRef WS As List(Of WaleSegment), ByRef MyStage As Int32, ByRef Xo As Int32, ByRef Yo As Int32, ByRef MyG As GraphSetting, ByVal MyI As ProjectInformation, ByRef MyN As Int32, ByRef MyDrawResults() As Boolean, ByRef WP As List(Of WallPerimeter), ByRef P3 As Project3D_Deep)
			Dim MyPEN1 As New Pen(Color.DimGray)
			Dim MyBrush As New SolidBrush(Color.Black)
			Dim LS1, LS2, SPC As Double
			LS1 = MyG.ScaleX
			LS2 = MyG.ScaleY
			Dim ReverseX, ReverseY As Double
			Dim mx1, my1 As Double
			If MyG.ReverseX = False Then ReverseX = 1 : mx1 = MyG.Xmin Else ReverseX = -1 : mx1 = MyG.Xmax
			If MyG.ReverseY = False Then ReverseY = 1 : my1 = MyG.Ymin Else ReverseY = -1 : my1 = MyG.Ymax
			Dim Xs3(2), Ys3(2) As Double
			Dim Theta As Double


			' Xs3 and Ys3 receive the start, fixed-start and end points in that order. If no nodes
			' come back they stay at 0.
			SetDrawPlanXY(Xs3, Ys3, NN, WS, DS, iOFF, Theta, WP, P3)

			Dim StartType As Int32 = Me.ConnectedAtStartType
			' Only a slab anchor whose angleZ rounds to 90 at 3 decimals gets the square symbol.
			' Inclined slab anchors fall through to the normal line drawing.
			If StartType = ConnectionType_SLAB3D Then
				If Not Math.Round(Me.angleZ, 3) = 90 Then StartType = ConnectionType_NOT_DEFINED
			End If
			Select Case StartType
				Case ConnectionType_SLAB3D
					' Square side in pixels: the fixed diameter scaled to the screen, at least 2.
					Dim LL1 As Int32 = Math.Max(MyTB(Me.TB_Index).Dfix * LS1 * MyI.ConvDX, 2)
					Dim X11, Y11 As Int32
					X11 = Xo + (Xs3(0) - mx1) * ReverseX * LS1 - LL1 / 2
					Y11 = Yo + (Ys3(0) - my1) * ReverseY * LS2 - LL1 / 2
					Dim Grp As New System.Drawing.Drawing2D.GraphicsPath()
					Dim Rect As System.Drawing.Rectangle
					Rect.X = X11
					Rect.Y = Y11
					Rect.Width = LL1
					Rect.Height = LL1
					Grp.AddRectangle(Rect)
					MyPEN1.Color = Me.ReturnGEOcolor(MyN, MyTB(Me.TB_Index), MyDrawResults, P3.Frame3DisCalculated)
					If ProjectPlanDraw.ShowIntersectingAnchors Then
						If Me.IntersectedAnchorTAGS.Count > 0 Then MyPEN1.Color = Color.Red
					End If
					Dim SLB As New SolidBrush(MyPEN1.Color)
					g.FillPath(SLB, Grp)
					g.DrawPath(Pens.Black, Grp)
					' The square is copied into DetectPath so clicking it selects the anchor; GoTo
					' 10 then skips the line drawing.
					If Me.DetectPath Is Nothing Then Me.DetectPath = New DetectionPath(0, 0, 0, 0)
					Me.DetectPath.GRP = New Drawing2D.GraphicsPath
					Me.DetectPath.GRP.AddPath(Grp, True)
					SLB.Dispose()
					Grp.Dispose()

					GoTo 10
				Case Else
			End Select
			Dim X1, Y1, X2, Y2, X3, Y3 As Int32
			X1 = Xo + (Xs3(0) - mx1) * ReverseX * LS1
			Y1 = Yo + (Ys3(0) - my1) * ReverseY * LS2
			X2 = Xo + (Xs3(1) - mx1) * ReverseX * LS1
			Y2 = Yo + (Ys3(1) - my1) * ReverseY * LS2
			X3 = Xo + (Xs3(2) - mx1) * ReverseX * LS1
			Y3 = Yo + (Ys3(2) - my1) * ReverseY * LS2

			If ProjectPlanDraw.ShowIntersectingAnchorCones Then
				' Cone half-width at the end: InstallTolerance percent of the total length plus
				' half the fixed diameter. For example, Lfree 10, Lfix 5 and tolerance 1 give 0.15
				' plus Dfix * ConvDX / 2. The triangle spans from the start to two points offset
				' perpendicular to the anchor at its end.
				Dim DX = (Me.Lfree + Me.Lfix) * Me.InstallTolerance / 100
				If DX > 0 Then
					DX = DX + 0.5 * P3.Tiebacks(TB_Index).Dfix * P3.GeneralInfo.ConvDX

					Dim TH = FindAnglefromX(Xs3(2), Ys3(2), Xs3(0), Ys3(0))
					TH = TH + Math.PI / 2
					Dim XC1 As Int32 = Xo + (Xs3(2) + DX * Math.Cos(TH) - mx1) * ReverseX * LS1
					Dim YC1 As Int32 = Yo + (Ys3(2) + DX * Math.Sin(TH) - my1) * ReverseY * LS2

					Dim XC2 As Int32 = Xo + (Xs3(2) - DX * Math.Cos(TH) - mx1) * ReverseX * LS1
					Dim YC2 As Int32 = Yo + (Ys3(2) - DX * Math.Sin(TH) - my1) * ReverseY * LS2

					Dim GPP As New System.Drawing.Drawing2D.GraphicsPath
					GPP.AddLine(X1, Y1, XC1, YC1)
					GPP.AddLine(XC1, YC1, XC2, YC2)
					GPP.AddLine(XC2, YC2, X1, Y1)
					GPP.CloseFigure()
					' Translucent fill with alpha 100: red when intersections were recorded, green
					' otherwise.
					If Me.IntersectedAnchorTAGS.Count > 0 Then
						Dim LLL As New SolidBrush(Color.FromArgb(100, Color.Red))
						g.FillPath(LLL, GPP)
						LLL.Dispose()
					Else
						Dim LLL As New SolidBrush(Color.FromArgb(100, Color.Green))
						g.FillPath(LLL, GPP)
						LLL.Dispose()
					End If
					GPP.Dispose()
				End If
			End If


			MyPEN1.DashStyle = Drawing2D.DashStyle.Solid
			MyPEN1.Color = Color.Black
			Dim indexT As Int32 = Me.TB_Index
			' A base line at least 1 pixel wide, then an overlay at least 6 pixels wide in the GEO
			' colour, or red when intersections are recorded.
			If Me.UseWale2 = False Then
				If MyI.UnitSystem = 1 Then MyPEN1.Width = Math.Max(MyTB(indexT).Dfix * LS1 / 12, 1) Else MyPEN1.Width = Math.Max(1, MyTB(indexT).Dfix * LS1 * MyI.ConvDX)
				g.DrawLine(MyPEN1, X3, Y3, X2, Y2)
				MyPEN1.Color = Me.ReturnGEOcolor(MyN, MyTB(Me.TB_Index), MyDrawResults, P3.Frame3DisCalculated)
				If ProjectPlanDraw.ShowIntersectingAnchors Then
					If Me.IntersectedAnchorTAGS.Count > 0 Then MyPEN1.Color = Color.Red
				End If
				MyPEN1.Width = Math.Max(MyPEN1.Width - 2, 6.0#)
				g.DrawLine(MyPEN1, X3, Y3, X2, Y2)
			End If
			MyPEN1.Width = 2
			MyPEN1.Color = Me.ReturnSTRcolor(MyN, MyTB(Me.TB_Index), MyDrawResults, P3.Frame3DisCalculated)
			g.DrawLine(MyPEN1, X3, Y3, X1, Y1)
			DeterminePath(X1, Y1, X2, Y2, X3, Y3, MyTB(Me.TB_Index), MyI, MyG.ScaleX)
10:
			MyPEN1.Dispose()
			MyBrush.Dispose()
			' For the slab square, the stress text is anchored at the start point, because X3 and
			' Y3 were never set on that path.
			If StartType = ConnectionType_SLAB3D Then
				X3 = Xo + (Xs3(0) - mx1) * ReverseX * LS1
				Y3 = Yo + (Ys3(0) - my1) * ReverseY * LS2
			End If
			' Stress text is skipped when 3 length units (10 in the US system) span fewer than 30
			' pixels; for example, ScaleX 8 in SI gives 24, so no text is drawn.
			Dim MIN_LL As Double = 3
			If MyI.UnitSystem = 1 Then MIN_LL = 10
			If MIN_LL * MyG.ScaleX < 30 Then Exit Sub
			DrawStressCheck(g, MyN, Theta, X3, Y3, MyDrawResults, P3.Frame3DisCalculated)
		End Sub


		''' <summary>
		''' Copies the plan coordinates from GetStartEndNodes into the caller's arrays, which must
		''' hold 3 entries. THETArad is not assigned here.
		''' </summary>
		Sub SetDrawPlanXY(ByRef xd() As Double, ByRef yd() As Double, ByRef NN As List(Of NODE), ByRef WS As List(Of WaleSegment), ByRef DS() As DesignSection, ByRef iOFF As Int32, ByRef THETArad As Double, ByRef WP As List(Of WallPerimeter), ByRef P3 As Project3D_Deep)
			Dim i As Int32
			Dim NN_TEMP As List(Of NODE) = GetStartEndNodes(DS, NN, iOFF, WS, WP, True, P3)
			For i = 0 To NN_TEMP.Count - 1
				xd(i) = NN_TEMP(i).X
				yd(i) = NN_TEMP(i).Y
			Next
		End Sub

		''' <summary>
		''' Plan start point on a wale, offset by Xoff1 plus iOFF times the support spacing. It has
		''' side effects: N1 is replaced by the wale's opposite end-node index and N2 receives the
		''' design-section index, so both fields change for every caller. A non-wale start simply
		''' returns node N1.
		''' </summary>
		Function SetStartNode(ByRef NN As List(Of NODE), ByRef WLS As List(Of WaleSegment), ByRef WP As List(Of WallPerimeter), ByRef DS() As DesignSection, ByRef iOFF As Int32, ByRef P3 As Project3D_Deep) As NODE
			Dim myNode As New NODE(False)
			If Me.UseWale1 = False Then
				myNode.X = NN(N1).X
				myNode.Y = NN(N1).Y
				myNode.Z = NN(N1).Z
				Return myNode
			End If
			Dim n1Index As Int32 = WLS(Me.WS_Index1).GetStartNodeIndex(WP)
			Dim n2Index As Int32 = WLS(Me.WS_Index1).GetEndNodeIndex(WP)
			Dim Sindex As Int32
			Dim WPindex As Int32
			' N1 chooses which wale end the offset starts from.
			If N1 = n1Index Then
				Sindex = n1Index
				N1 = n2Index
			Else
				Sindex = n2Index
				N1 = n1Index
			End If

			myNode.X = NN(Sindex).X
			myNode.Y = NN(Sindex).Y
			myNode.Z = WLS(Me.WS_Index1).Z
			Dim Angle As Double = FindAnglefromX(NN(N1).X, NN(N1).Y, myNode.X, myNode.Y)
			Dim SPindex1 As Int32
			Dim SP As Double
			Dim B As Double = WLS(Me.WS_Index1).SP_Index
			WPindex = P3.WaleSegments(Me.WS_Index1).WP_Index
			N2 = P3.WallPerimeters(WPindex).DS_Index
			SPindex1 = P3.WaleSegments(Me.WS_Index1).SP_Index
			If SPindex1 >= 0 AndAlso DS(N2).Supports(SPindex1).Type = 0 Then
				SP = DS(N2).Supports(SPindex1).S
			Else
				SP = 0
			End If

			myNode.X += (Me.Xoff1 + iOFF * SP) * Math.Cos(Angle)
			myNode.Y += (Me.Xoff1 + iOFF * SP) * Math.Sin(Angle)
			Return myNode
		End Function
		''' <summary>
		''' Preview of an anchor being placed. The start comes from GetStartNode and the end is the
		''' given point (x2End, y2End), with the fixed zone drawn over the last third. For example,
		''' start (0,0) and end (9,0) put the fixed start at (6.03,0). No hit-test path is built.
		''' </summary>
		Sub DrawPlan_TEMP(ByRef g As Graphics, ByRef MyTB() As Tieback, ByRef DS() As DesignSection, ByRef NN As List(Of NODE), ByRef iOFF As Int32, ByRef WS As List(Of WaleSegment), ByRef MyStage As Int32, ByRef Xo As Int32, ByRef Yo As Int32, ByRef MyG As GraphSetting, ByVal MyI As ProjectInformation, ByRef x2End As Double, ByRef y2End As Double, ByRef P3 As Project3D_Deep)
			Dim MyPEN1 As New Pen(Color.DimGray)
			Dim MyBrush As New SolidBrush(Color.Black)
			Dim LS1, LS2, SPC As Double
			Dim Xs3(2), Ys3(2) As Double
			Dim i As Int32

			LS1 = MyG.ScaleX
			LS2 = MyG.ScaleY
			Dim ReverseX, ReverseY As Double
			Dim mx1, my1 As Double
			If MyG.ReverseX = False Then ReverseX = 1 : mx1 = MyG.Xmin Else ReverseX = -1 : mx1 = MyG.Xmax
			If MyG.ReverseY = False Then ReverseY = 1 : my1 = MyG.Ymin Else ReverseY = -1 : my1 = MyG.Ymax
			Dim TH As Double
			Dim XT As NODE = GetStartNode(NN, WS, P3.WallPerimeters, TH, DS, iOFF, P3)
			Xs3(0) = XT.X : Ys3(0) = XT.Y
			Xs3(2) = x2End : Ys3(2) = y2End

			Xs3(1) = Xs3(0) + (x2End - Xs3(0)) * 0.67 : Ys3(1) = Ys3(0) + (y2End - Ys3(0)) * 0.67

			Dim X1, Y1, X2, Y2, X3, Y3 As Int32
			X1 = Xo + (Xs3(0) - mx1) * ReverseX * LS1
			Y1 = Yo + (Ys3(0) - my1) * ReverseY * LS2
			X2 = Xo + (Xs3(1) - mx1) * ReverseX * LS1
			Y2 = Yo + (Ys3(1) - my1) * ReverseY * LS2
			X3 = Xo + (Xs3(2) - mx1) * ReverseX * LS1
			Y3 = Yo + (Ys3(2) - my1) * ReverseY * LS2

			MyPEN1.DashStyle = Drawing2D.DashStyle.Solid
			MyPEN1.Color = Color.Black
			Dim indexT As Int32 = Me.TB_Index
			If Me.UseWale2 = False Then
				If MyI.UnitSystem = 1 Then MyPEN1.Width = Math.Min(MyTB(indexT).Dfix * LS1 / 12, 1) Else MyPEN1.Width = Math.Min(1, MyTB(indexT).Dfix * LS1 / 100)
				g.DrawLine(MyPEN1, X3, Y3, X2, Y2)
				MyPEN1.Color = MyTB(indexT).FixColor
				MyPEN1.Width = Math.Max(MyPEN1.Width - 2, 6.0#)
				g.DrawLine(MyPEN1, X3, Y3, X2, Y2)
			End If
			MyPEN1.Width = 2
			MyPEN1.Color = MyTB(indexT).StrandColor
			g.DrawLine(MyPEN1, X3, Y3, X1, Y1)
		End Sub

		''' <summary>
		''' Builds the hit-test region in screen pixels. The X1-X2 part is widened with a pen as
		''' wide as half the strand diameter, and the X2-X3 part with half the fixed diameter, each
		''' at least 2 pixels. Resetting GRP first drops the previous region.
		''' </summary>
		Sub DeterminePath(ByRef MyX1 As Int32, ByRef MyY1 As Int32, ByRef MyX2 As Int32, ByRef MyY2 As Int32, ByRef MyX3 As Int32, ByRef MyY3 As Int32, ByRef MyTB As Tieback, ByRef MyI As ProjectInformation, ByRef SCLx As Double)
			Dim CPs(7) As Drawing.Point
			Dim Total_Node_Plot As Int32

			If DetectPath Is Nothing Then DetectPath = New MOD_NewDrawingFunctions.DetectionPath(0, 0, 0, 0)

			Dim th1, L1, L3, t1, t2, t21 As Double
			L1 = 2
			L1 = Math.Max(L1, MyTB.Dfix * MyI.ConvDX * SCLx / 2)
			L3 = 2
			L3 = Math.Max(L3, MyTB.Dstrand * MyI.ConvDX * SCLx / 2)
			Me.DetectPath.GRP.Reset()

			Dim GrpR1 As New System.Drawing.Drawing2D.GraphicsPath
			Dim FIXED_STRAND_ALL_SAME_LINE As Boolean
			' Parts of zero length are not added.
			If MyX1 <> MyX2 Or MyY1 <> MyY2 Then
				GrpR1.AddLine(MyX1, MyY1, MyX2, MyY2)
				GrpR1.Widen(New Pen(Color.Black, L3))
				Me.DetectPath.GRP.AddPath(GrpR1, False)
				FIXED_STRAND_ALL_SAME_LINE = True
			End If
			If MyX2 <> MyX3 Or MyY2 <> MyY3 Then
				Dim GrpR2 As New System.Drawing.Drawing2D.GraphicsPath
				GrpR2.AddLine(MyX2, MyY2, MyX3, MyY3)
				GrpR2.Widen(New Pen(Color.Black, L1))
				Me.DetectPath.GRP.AddPath(GrpR2, True)
				FIXED_STRAND_ALL_SAME_LINE = False
			End If
			' A 2x2 square at the start is appended whenever a distinct fixed part exists or both
			' parts are empty, so even a zero-length anchor keeps a clickable spot.
			If FIXED_STRAND_ALL_SAME_LINE = False Then
				Dim R As New Rectangle
				R.X = MyX1 - 1
				R.Y = MyY1 - 1
				R.Width = 2
				R.Height = 2
				GrpR1.AddRectangle(R)
				Me.DetectPath.GRP.AddPath(GrpR1, False)
			End If
		End Sub

		''' <summary>
		''' Distance along wale W from its start node to the anchor's attachment, for the start
		''' (OptStartPT) or the end connection. If N1 (or N2) is the wale start, the offset is Xoff1
		''' (or Xoff2); otherwise it is measured back from the far end. For example, length 12,
		''' Xoff1 3 and N1 at the far end give 9. Returns 0 when that end is not on a wale.
		''' </summary>
		Function DistanceFromStartWaleNode(ByRef W As WaleSegment, ByVal OptStartPT As Boolean, ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef WP As List(Of WallPerimeter), ByRef WLS As List(Of WaleSegment), ByRef OptConsiderWalerExtensions As Boolean) As Double
			Dim L As Double = W.ReturnLength(NN, NV, WP, WLS, False)
			Dim OffDist As Double
			Dim SIDE As Int32
			If OptConsiderWalerExtensions = False Then
				If OptStartPT Then
					If Me.UseWale1 Then
						SIDE = W.GetStartNodeIndex(WP(W.WP_Index).SEGS(W.WS_Index))
						If N1 = SIDE Then OffDist = Me.Xoff1 Else OffDist = L - Me.Xoff1
					End If
					Return OffDist
				Else
					If Me.UseWale2 Then
						SIDE = W.GetStartNodeIndex(WP(W.WP_Index).SEGS(W.WS_Index))
						If N2 = SIDE Then OffDist = Me.Xoff2 Else OffDist = L - Me.Xoff2
					End If
					Return OffDist
				End If
			Else
				' With extensions, the plan gap between the extended and unextended end nodes is
				' added when they differ, so the distance is measured from the extended start.
				Dim TMP_NODES1, TMP_NODES2 As List(Of NODE)
				If OptStartPT Then
					If Me.UseWale1 Then
						SIDE = W.GetStartNodeIndex(WP(W.WP_Index).SEGS(W.WS_Index))
						TMP_NODES1 = W.GetStartEndNodes(NN, NV, WP, WLS, False)
						TMP_NODES2 = W.GetStartEndNodes(NN, NV, WP, WLS, True)
						If N1 = SIDE Then
							OffDist = Me.Xoff1
							If NodesMatchPlan(TMP_NODES1(0), TMP_NODES2(0), True) = False Then OffDist += Node_DistancePlan(TMP_NODES2(0), TMP_NODES1(0))
						Else
							OffDist = L - Me.Xoff1
							If NodesMatchPlan(TMP_NODES1(1), TMP_NODES2(0), True) = False Then OffDist += Node_DistancePlan(TMP_NODES2(1), TMP_NODES1(1))
						End If
					End If
					Return OffDist
				Else
					If Me.UseWale2 Then
						SIDE = W.GetStartNodeIndex(WP(W.WP_Index).SEGS(W.WS_Index))
						TMP_NODES1 = W.GetStartEndNodes(NN, NV, WP, WLS, False)
						TMP_NODES2 = W.GetStartEndNodes(NN, NV, WP, WLS, True)
						If N2 = SIDE Then
							OffDist = Me.Xoff2
							If NodesMatchPlan(TMP_NODES1(0), TMP_NODES2(0), True) = False Then OffDist += Node_DistancePlan(TMP_NODES2(0), TMP_NODES1(0))
						Else
							OffDist = L - Me.Xoff2
							If NodesMatchPlan(TMP_NODES1(1), TMP_NODES2(1), True) = False Then OffDist += Node_DistancePlan(TMP_NODES2(1), TMP_NODES1(1))
						End If
					End If
				End If
				Return OffDist
			End If
		End Function

		''' <summary>
		''' Draws a leader at the anchor start. Its length is the stage's start force FxST times
		''' ScaleLoad, and it is labelled with the rounded force and unit. It uses a fixed mapping
		''' (X from Xmin, Y flipped about Ymax) that ignores the reverse flags, and clamps the stage
		''' to the last stored activation stage.
		''' </summary>
		Sub Draw_Reaction(ByRef g As Graphics, ByRef DS() As DesignSection, ByRef NN As List(Of NODE), ByRef iOFF As Int32, ByRef WS As List(Of WaleSegment), ByRef MyStage As Int32, ByRef Xo As Int32, ByRef Yo As Int32, ByRef MyG As GraphSetting, ByVal MyI As ProjectInformation, ByRef ScaleLoad As Double, ByRef WP As List(Of WallPerimeter), ByRef P3 As Project3D_Deep)
			Dim MyPEN1 As New Pen(Color.DarkGreen, 2)
			Dim x1, y1 As Int32
			Dim Xs3 = GetStartEndNodes(DS, NN, iOFF, WS, WP, True, P3)
			Dim Theta As Double = FindAnglefromX(Xs3(2), Xs3(0))
			x1 = Xo + (Xs3(0).X - MyG.Xmin) * MyG.ScaleX
			y1 = Yo + (MyG.Ymax - Xs3(0).Y) * MyG.ScaleY
			Dim N = Math.Min(MyStage, IsActive.GetUpperBound(0))
			Dim iLoad = Me.MySupport.FxST(N) * ScaleLoad
			Dim LL As String = (Math.Round(Me.MySupport.FxST(N), MyI.RoundF) & MyI.UnitF)
			DrawLeaderTo(g, x1, y1, iLoad, Theta, 10, 0, LL, MyPEN1, MyFontMedium, 0)
		End Sub
		''' <summary>
		''' Central geometry routine. Returns the start, fixed-start and end nodes, with the fixed
		''' start included only when OptionSetAllNodes is set, or an empty list when GetEndNodes
		''' finds nothing. Every call also rebuilds DrawNodes as Node3D copies of the returned list,
		''' so a two-node request shrinks DrawNodes to two entries.
		''' </summary>
		Function GetStartEndNodes(ByRef DS() As DesignSection, ByRef NN As List(Of NODE), ByRef iOFF As Int32, ByRef WS As List(Of WaleSegment), ByRef WP As List(Of WallPerimeter), ByRef OptionSetAllNodes As Boolean, ByRef P3 As Project3D_Deep) As List(Of NODE)
			Dim V As New List(Of NODE)
			Dim Theta As Double
			Dim XN(2) As NODE

			XN(0) = New NODE(False)
			XN(1) = New NODE(False)
			XN(2) = New NODE(False)
			Dim SP As Double
			' SP receives the start angle from GetStartNode and passes it into GetEndNodes' angle
			' parameter; Theta, still zero, fills the tempSP slot.
			XN(0) = GetStartNode(NN, WS, WP, SP, DS, iOFF, P3)
			Dim XnodeB = GetEndNodes(NN, WS, WP, SP, DS, iOFF, Theta, XN(0), P3)
			If XnodeB.Count = 0 Then Return XnodeB
			XN(1) = XnodeB(0)
			XN(2) = XnodeB(1)
			V.Add(XN(0))
			If OptionSetAllNodes Then V.Add(XN(1))
			V.Add(XN(2))
			DrawNodes = Nothing
			ReDim Preserve DrawNodes(V.Count - 1)
			For i = 0 To V.Count - 1
				DrawNodes(i) = New Node3D
				DrawNodes(i).X = V(i).X
				DrawNodes(i).Y = V(i).Y
				DrawNodes(i).Z = V(i).Z
			Next i
			Return V
		End Function
		''' <summary>
		''' Resolves the start point in priority order: tunnel and slab starts return a copy of
		''' X_START, then a wall-item attachment, then a bracing line, then a plain node, then a
		''' point on the wale. THETArad is set only on the wale path.
		''' </summary>
		Function GetStartNode(ByRef NN As List(Of NODE), ByRef WS As List(Of WaleSegment), ByRef WP As List(Of WallPerimeter), ByRef THETArad As Double, ByRef DS() As DesignSection, ByRef iOFF As Int32, ByRef P3 As Project3D_Deep) As NODE
			Dim myNode As New NODE(False)
			Dim N_Index, WPindex, WPindex1, SPindex1, mode_index As Int32
			Select Case Me.ConnectedAtStartType
				Case ConnectionType_Tunnel
					Return X_START.Clone(False)
				Case ConnectionType_SLAB3D
					' This writes X_START.Z, so the stored start elevation follows the slab's
					' centre elevation.
					Dim SLB = Slab3D.ReturnFromTag(P3.Slabs3D, Me.StartConnectionItemTag)
					If SLB IsNot Nothing Then
						X_START.Z = SLB.GetCenterElevation(P3.Surfaces3D, P3)
					End If
					Return X_START.Clone(False)
				Case Else
			End Select


			' VB treats a Nothing string as equal to "", so anchors without a tag skip this block.
			' The station is the wall item's x position plus P3.WallItemOffset, located between
			' the segment's start and end vertices. Z is X_START.Z or, for bracing-line starts,
			' the line's elevation at that station.
			If Me.AttachToWallItemTag <> "" Then
				Dim WI As DeepExLink.WallItemDx = P3.FindWallItemDXByTag(AttachToWallItemTag, WP, WPindex, SPindex1)
				If WI IsNot Nothing Then
					Dim X1 As Double = P3.WallItemOffset(WI)
					Dim El = WI.Transform.Position.x + X1
					Dim NodeA = WP(WPindex).SEGS(SPindex1).GetStartVertexDX(NN, P3.NODES_VAR)
					Dim NodeB = WP(WPindex).SEGS(SPindex1).GetEndVertexDX(NN, P3.NODES_VAR)
					Find_NodeBetweenNodes(NodeA, NodeB, El, myNode, False)
					myNode.Z = Me.X_START.Z
					If Me.ConnectToBracingLineStart Then
						Dim BL2 = GetBracingLineByTag(Me.ConnectBracingLineTagStart, WP)
						If BL2 IsNot Nothing Then
							myNode.Z = BL2.GetElevationAtL(El, False, False)
						End If
					End If
					Return myNode
				End If
			End If

			' X_START.X is the station along the bracing line; FindRealNodeCoordinates turns it
			' into a 3D point.
			If Me.ConnectToBracingLineStart Then
				Dim BL As BracingLine3D = GetBracingLineByTag(Me.ConnectBracingLineTagStart, WP)
				If BL IsNot Nothing Then
					myNode = BL.FindRealNodeCoordinates(Me.X_START.X, False)
					Return myNode
				End If
			End If
			' Node starts, and wale starts with a negative wale index, use node N1 directly.
			If Me.UseWale1 = False Then
				N_Index = N1
				myNode.X = NN(N_Index).X
				myNode.Y = NN(N_Index).Y
				myNode.Z = NN(N_Index).Z
				Return myNode
			End If
			If Me.WS_Index1 < 0 Then
				N_Index = N1
				myNode.X = NN(N_Index).X
				myNode.Y = NN(N_Index).Y
				myNode.Z = NN(N_Index).Z
				Return myNode
			End If
			Dim Sin1 = WS(Me.WS_Index1).GetStartNodeIndex(WP)
			Dim Sin2 = WS(Me.WS_Index1).GetEndNodeIndex(WP)
			Dim Mynodes = WS(Me.WS_Index1).GetStartEndNodes(NN, P3.NODES_VAR, WP, P3.WaleSegments, False)
			' A wale elevation of -1 is filled in from its first end node.
			If WS(Me.WS_Index1).Z = -1 Then If Mynodes(0).Z <> -1 Then WS(Me.WS_Index1).Z = Mynodes(0).Z
			Dim i As Int32
			Dim st0 As Int32
			' st0 is the end that N1 names and i the opposite end, so the offset runs from the end
			' N1 names toward the other.
			If N1 = Sin1 Then
				N_Index = Sin1
				mode_index = Sin2
				st0 = 0
				i = 1
			Else
				N_Index = Sin2
				mode_index = Sin1
				st0 = 1
				i = 0
			End If
			myNode.X = Mynodes(st0).X
			myNode.Y = Mynodes(st0).Y
			myNode.Z = WS(Me.WS_Index1).Z
			THETArad = FindAnglefromX(NN(mode_index).X, NN(mode_index).Y, myNode.X, myNode.Y)
			WPindex1 = WS(Me.WS_Index1).WP_Index
			Dim DSINDEX As Int32 = WP(WPindex1).DS_Index
			SPindex1 = WS(Me.WS_Index1).SP_Index
			Dim SP As Double = 0
			If DS(DSINDEX).Supports.Count - 1 >= SPindex1 Then
				If SPindex1 >= 0 AndAlso DS(DSINDEX).Supports(SPindex1).Type = 0 Then
					SP = DS(DSINDEX).Supports(SPindex1).S
				Else
					SP = 0
				End If
			End If
			' Interpolates along the wale with fraction (Xoff1 + iOFF * SP) / plan length. For
			' example, ends (0,0) and (10,0) with Xoff1 2.5 and iOFF 0 give (2.5,0); with N1 at
			' the second end, the result is (7.5,0).
			Dim LL0 As Double = Node_DistancePlan(Mynodes(0), Mynodes(1))
			myNode.X = Mynodes(st0).X + (Mynodes(i).X - Mynodes(st0).X) * (Me.Xoff1 + iOFF * SP) / LL0
			myNode.Y = Mynodes(st0).Y + (Mynodes(i).Y - Mynodes(st0).Y) * (Me.Xoff1 + iOFF * SP) / LL0
			Return myNode
		End Function
		''' <summary>
		''' Returns [fixed-start, end] for an anchor starting at MyNode0, or an empty list when a
		''' bracing-line start cannot be found on the AutoAngle path. THETArad receives the plan
		''' direction wherever one is computed. The end connection is tested first, then a tunnel
		''' start, then AutoAngle together with the start connection.
		''' </summary>
		Function GetEndNodes(ByRef NN As List(Of NODE), ByRef WS As List(Of WaleSegment), ByRef WP As List(Of WallPerimeter), ByRef THETArad As Double, ByRef DS() As DesignSection, Optional ByRef iOFF As Int32 = 0, Optional ByRef tempSP As Double = 0, Optional ByRef MyNode0 As NODE = Nothing, Optional ByRef P3 As Project3D_Deep = Nothing) As List(Of NODE)
			Dim X_ret As New List(Of NODE)
			Dim xnd(2) As NODE
			Dim DD, DD1, DD2 As Double
			For i = 0 To xnd.GetUpperBound(0)
				xnd(i) = New NODE(False)
			Next
			Dim st1, st2, st2W, wp_index1, SP_Index1, DSINDEX As Int32
			Dim DSN As Double
			' End on a node: the end is node N2, and the fixed start lies Lfix (times cos angleZ
			' in plan) from it along the angle FindAnglefromX gives between the start and that
			' node. Its Z is interpolated by Lfix / LL along the straight start-to-end line.
			If Me.UseNode2 Then
				If Me.ConnectToBracingLineEND Then
					Dim BL As BracingLine3D = GetBracingLineByTag(Me.ConnectBracingLineTagEND, WP)
					If BL IsNot Nothing Then
						xnd(2) = BL.FindRealNodeCoordinates(Me.X_END.X, True)
						xnd(1) = xnd(2).Clone(False)
						GoTo 10
					End If
				End If
				If Me.UseWale2 = False Then
					DD = Me.angleZ
					st1 = Me.N2
					xnd(2).X = NN(st1).X
					xnd(2).Y = NN(st1).Y
					xnd(2).Z = NN(st1).Z
					Dim LL As Double = Node_Distance(MyNode0, xnd(2))
					THETArad = FindAnglefromX(MyNode0.X, MyNode0.Y, xnd(2).X, xnd(2).Y)
					xnd(1).X = xnd(2).X + (Math.Cos(RAD(DD)) * Me.Lfix) * Math.Cos(THETArad)
					xnd(1).Y = xnd(2).Y + (Math.Cos(RAD(DD)) * Me.Lfix) * Math.Sin(THETArad)
					xnd(1).Z = xnd(2).Z + (MyNode0.Z - xnd(2).Z) * Me.Lfix / LL
				Else
					' End on a wale: both returned nodes sit at the same point, offset along the
					' wale by Xoff2 plus iOFF * tempSP at the wale's elevation, so the fixed zone
					' has zero length.
					Dim w1 = WS(Me.WS_Index2).GetStartNodeIndex(WP)
					Dim w2 = WS(Me.WS_Index2).GetEndNodeIndex(WP)
					Dim Mynodes = WS(Me.WS_Index2).GetStartEndNodes(NN, P3.NODES_VAR, WP, P3.WaleSegments, False)
					If xnd(1) Is Nothing Then xnd(1) = New NODE(False)
					If xnd(2) Is Nothing Then xnd(2) = New NODE(False)
					If N1 = w1 Then
						st1 = w1
						st2W = w2
						xnd(2).X = Mynodes(0).X
						xnd(2).Y = Mynodes(0).Y
					Else
						st1 = w2
						st2 = w1
						xnd(2).X = Mynodes(1).X
						xnd(2).Y = Mynodes(1).Y
					End If
					xnd(2).Z = WS(Me.WS_Index2).Z
					THETArad = FindAnglefromX(NN(st2W).X, NN(N1).Y, xnd(2).X, xnd(2).Y)
					xnd(2).X += (Me.Xoff2 + iOFF * tempSP) * Math.Cos(THETArad)
					xnd(2).Y += (Me.Xoff2 + iOFF * tempSP) * Math.Sin(THETArad)
					xnd(1).X = xnd(2).X
					xnd(1).Y = xnd(2).Y
					xnd(1).Z = WS(Me.WS_Index2).Z
				End If
			Else

				Select Case Me.ConnectedAtStartType
					' Tunnel anchors follow DIR: the fixed start is at Lfree and the end at Lfree
					' + Lfix, which the -1 argument selects.
					Case ConnectionType_Tunnel
						xnd(1) = New NODE(False)
						xnd(1) = GetEndNodeFromDirectionVector(Me.Lfree)
						xnd(2) = New NODE(False)
						xnd(2) = GetEndNodeFromDirectionVector(-1)
						GoTo 10
					Case Else
				End Select

				' AutoAngle from a wale: the plan direction is the wale direction plus 90 degrees
				' plus angleB. The inclination is the type-0 design-section support angle when one
				' exists, otherwise angleZ.
				If Me.AutoAngle Then
					If Me.UseWale1 Then
						If Me.WS_Index1 >= 0 Then
							st1 = WS(Me.WS_Index1).N1
							st2 = WS(Me.WS_Index1).N2
						End If
						THETArad = FindAnglefromX(NN(st2).X, NN(st2).Y, NN(st1).X, NN(st1).Y)
						THETArad += RAD(90)
						THETArad += Me.angleB * RAD(180) / 180
						wp_index1 = WS(Me.WS_Index1).WP_Index
						If Me.UseWale2 = False Then
							DSINDEX = WP(wp_index1).DS_Index
							SP_Index1 = WS(Me.WS_Index1).SP_Index
							If DS(DSINDEX).Supports.Count - 1 >= SP_Index1 Then
								If SP_Index1 >= 0 AndAlso DS(DSINDEX).Supports(SP_Index1).Type = 0 Then
									DD = DS(DSINDEX).Supports(SP_Index1).Angle
								Else
									DD = Me.angleZ
								End If
							Else
								DD = Me.angleZ
							End If
						End If
						If xnd(1) Is Nothing Then xnd(1) = New NODE(False)
						If xnd(2) Is Nothing Then xnd(2) = New NODE(False)
						If Me.UseWale2 = False Then
							' Points descend by sin(DD) and advance in plan by cos(DD); for
							' example, DD 30 and Lfree 10 give a plan run of 8.66 and a drop of 5
							' to the fixed start.
							xnd(1).X = MyNode0.X + (Math.Cos(RAD(DD)) * Me.Lfree) * Math.Cos(THETArad)
							xnd(1).Y = MyNode0.Y + (Math.Cos(RAD(DD)) * Me.Lfree) * Math.Sin(THETArad)
							xnd(1).Z = MyNode0.Z - Math.Sin(RAD(DD)) * Me.Lfree
							xnd(2).X = MyNode0.X + (Math.Cos(RAD(DD)) * (Me.Lfree + Me.Lfix)) * Math.Cos(THETArad)
							xnd(2).Y = MyNode0.Y + (Math.Cos(RAD(DD)) * (Me.Lfree + Me.Lfix)) * Math.Sin(THETArad)
							xnd(2).Z = MyNode0.Z - Math.Sin(RAD(DD)) * (Me.Lfree + Me.Lfix)
						Else
							' If the end is on a second wale, both nodes sit at the offset point
							' on that wale, so Lfree and Lfix do not enter.
							Dim MyNodesP = WS(Me.WS_Index2).GetStartEndNodes(NN, P3.NODES_VAR, WP, P3.WaleSegments, False)
							If xnd(1) Is Nothing Then xnd(1) = New NODE(False)
							If xnd(2) Is Nothing Then xnd(2) = New NODE(False)
							Dim st11 = WS(Me.WS_Index2).GetStartNodeIndex(WP)
							Dim st22 = WS(Me.WS_Index2).GetEndNodeIndex(WP)
							If Me.N2 = st11 Then
								st1 = st11
								st2 = st22
								xnd(2).X = MyNodesP(0).X
								xnd(2).Y = MyNodesP(0).Y
							Else
								st1 = st22
								st2 = st11
								xnd(2).X = MyNodesP(1).X
								xnd(2).Y = MyNodesP(1).Y
							End If
							xnd(2).Z = WS(Me.WS_Index2).Z
							THETArad = FindAnglefromX(NN(st2).X, NN(st2).Y, xnd(2).X, xnd(2).Y)
							xnd(2).X += (Me.Xoff2 + iOFF * tempSP) * Math.Cos(THETArad)
							xnd(2).Y += (Me.Xoff2 + iOFF * tempSP) * Math.Sin(THETArad)
							xnd(1).X = xnd(2).X
							xnd(1).Y = xnd(2).Y
							xnd(1).Z = WS(Me.WS_Index2).Z
						End If
					Else
						' AutoAngle from a bracing line uses the line's AngleFromX(0) plus 90
						' degrees plus angleB, and always angleZ. Any other start leaves both
						' nodes as freshly built NODE(False) values.
						If Me.ConnectToBracingLineStart Then
							Dim BL As BracingLine3D = GetBracingLineByTag(Me.ConnectBracingLineTagStart, WP)
							If BL Is Nothing Then Return X_ret
							THETArad = BL.AngleFromX(0) + RAD(90)
							THETArad += Me.angleB * RAD(180) / 180
							DD = Me.angleZ
							If xnd(1) Is Nothing Then xnd(1) = New NODE(False)
							If xnd(2) Is Nothing Then xnd(2) = New NODE(False)
							xnd(1).X = MyNode0.X + (Math.Cos(RAD(DD)) * Me.Lfree) * Math.Cos(THETArad)
							xnd(1).Y = MyNode0.Y + (Math.Cos(RAD(DD)) * Me.Lfree) * Math.Sin(THETArad)
							xnd(1).Z = MyNode0.Z - Math.Sin(RAD(DD)) * Me.Lfree
							xnd(2).X = MyNode0.X + (Math.Cos(RAD(DD)) * (Me.Lfree + Me.Lfix)) * Math.Cos(THETArad)
							xnd(2).Y = MyNode0.Y + (Math.Cos(RAD(DD)) * (Me.Lfree + Me.Lfix)) * Math.Sin(THETArad)
							xnd(2).Z = MyNode0.Z - Math.Sin(RAD(DD)) * (Me.Lfree + Me.Lfix)
						End If
					End If
				Else
					If xnd(1) Is Nothing Then xnd(1) = New NODE(False)
					If xnd(2) Is Nothing Then xnd(2) = New NODE(False)
					' Without AutoAngle, angleB is an absolute plan bearing. An angleZ of exactly
					' 90 is handled separately, so a vertical anchor keeps the start's exact X and
					' Y instead of a small cos(90°) floating-point residue. For example, start Z
					' 100, Lfree 8 and Lfix 6 give a fixed start at 92 and an end at 86.
					If Me.angleZ <> 90 Then
						xnd(1).X = MyNode0.X + (Math.Cos(RAD(Me.angleZ)) * Me.Lfree) * Math.Cos(RAD(Me.angleB))
						xnd(1).Y = MyNode0.Y + (Math.Cos(RAD(Me.angleZ)) * Me.Lfree) * Math.Sin(RAD(Me.angleB))
						xnd(1).Z = MyNode0.Z - Math.Sin(RAD(Me.angleZ)) * Me.Lfree
						xnd(2).X = MyNode0.X + (Math.Cos(RAD(Me.angleZ)) * (Me.Lfree + Me.Lfix)) * Math.Cos(RAD(Me.angleB))
						xnd(2).Y = MyNode0.Y + (Math.Cos(RAD(Me.angleZ)) * (Me.Lfree + Me.Lfix)) * Math.Sin(RAD(Me.angleB))
						xnd(2).Z = MyNode0.Z - Math.Sin(RAD(Me.angleZ)) * (Me.Lfree + Me.Lfix)
					Else
						xnd(1).X = MyNode0.X
						xnd(1).Y = MyNode0.Y
						xnd(1).Z = MyNode0.Z - Me.Lfree
						xnd(2).X = MyNode0.X
						xnd(2).Y = MyNode0.Y
						xnd(2).Z = MyNode0.Z - Me.Lfree - Me.Lfix
					End If
				End If
			End If
10:
			X_ret.Add(xnd(1))
			X_ret.Add(xnd(2))
			Return X_ret
		End Function
		''' <summary>
		''' Returns the point X_START + DIR * length; any MyL of 0 or less selects Lfree + Lfix.
		''' </summary>
		Function GetEndNodeFromDirectionVector(Optional ByVal MyL As Double = -1) As NODE
			Dim LL As Double = Me.Lfree + Me.Lfix
			If MyL > 0 Then LL = MyL
			Dim xT As New NODE(False)
			xT.X = X_START.X + DIR.X * LL
			xT.Y = X_START.Y + DIR.Y * LL
			xT.Z = X_START.Z + LL * DIR.Z
			Return xT
		End Function
		''' <summary>
		''' Stores each anchor's current computed start elevation in X_START.Z.
		''' </summary>
		Shared Sub setallanchorElevations(ByRef l As List(Of Anchor3D), ByRef P3 As Project3D_Deep)
			For Each ST In l
				ST.SetStartEndElevations(P3)
			Next
		End Sub
		''' <summary>
		''' Tunnel and slab starts return a copy of X_START (slab Z refreshed first), so this call
		''' mainly syncs wale, node, bracing-line and wall-item starts.
		''' </summary>
		Sub SetStartEndElevations(ByRef P3 As Project3D_Deep)
			X_START.Z = GetStartElev(P3.DesignSections, P3.NODES, 0, P3.WaleSegments, P3.WallPerimeters, False, P3)
		End Sub
		''' <summary>
		''' Case-insensitive search through every perimeter and segment; returns the first match or
		''' Nothing.
		''' </summary>
		Function GetBracingLineByTag(ByRef valTAG As String, ByRef WP As List(Of WallPerimeter)) As BracingLine3D
			If WP.Count = 0 Then Return Nothing
			Dim I1, I2 As Int32
			For I1 = 0 To WP.Count - 1
				If WP(I1).SEGS.Count = 0 Then Continue For
				For I2 = 0 To WP(I1).SEGS.Count - 1
					If WP(I1).SEGS(I2).BracingLines.Count = 0 Then Continue For
					For I3 = 0 To WP(I1).SEGS(I2).BracingLines.Count - 1
						If valTAG.ToUpper = WP(I1).SEGS(I2).BracingLines(I3).Tag.ToUpper Then
							Return WP(I1).SEGS(I2).BracingLines(I3)
						End If
					Next
				Next
			Next
			Return Nothing
		End Function


		''' <summary>
		''' Same search, but returns the owning segment and reports its perimeter and segment
		''' indices through iWP and iSEG. Those indices are left untouched when there is no match.
		''' </summary>
		Function GetWallSegmentWhereBracingLineBelongs(ByRef valTAG As String, ByRef WP As List(Of WallPerimeter), Optional ByRef iWP As Int32 = -1, Optional ByRef iSEG As Int32 = -1) As WallSegment
			If valTAG Is Nothing Then Return Nothing
			If WP.Count = 0 Then Return Nothing
			Dim I1, I2 As Int32
			For I1 = 0 To WP.Count - 1
				If WP(I1).SEGS.Count = 0 Then Continue For
				For I2 = 0 To WP(I1).SEGS.Count - 1
					If WP(I1).SEGS(I2).BracingLines.Count = 0 Then Continue For
					For I3 = 0 To WP(I1).SEGS(I2).BracingLines.Count - 1
						If valTAG.ToUpper = WP(I1).SEGS(I2).BracingLines(I3).Tag.ToUpper Then
							iWP = I1
							iSEG = I2
							Return WP(I1).SEGS(I2)
						End If
					Next
				Next
			Next
			Return Nothing
		End Function

		''' <summary>
		''' Copies the computed start elevation into X_START.Z and, for node ends, the end elevation
		''' into X_END.Z. Returns False when no geometry could be built.
		''' </summary>
		Function ResetElevations(ByRef p3 As Project3D_Deep) As Boolean
			Dim N = GetStartEndNodes(p3.DesignSections, p3.NODES, 0, p3.WaleSegments, p3.WallPerimeters, True, p3)
			If N Is Nothing Then Return False
			If N.Count = 0 Then Return False
			X_START.Z = N(0).Z
			If UseNode2() Then
				X_END.Z = N(N.Count - 1).Z
			End If
			Return True
		End Function
		''' <summary>
		''' X_START.X is read as the station along B; IsRelative is passed through to the line's
		''' elevation lookup.
		''' </summary>
		Sub SetStartElevationFromBracingLine(ByRef B As BracingLine3D, Optional ByVal IsRelative As Boolean = True)
			X_START.Z = B.GetElevationAtL(Me.X_START.X, IsRelative, False)
		End Sub
		Sub SetEndElevationFromBracingLine(ByRef B As BracingLine3D, Optional ByVal IsRelative As Boolean = True)
			X_END.Z = B.GetElevationAtL(Me.X_END.X, IsRelative, False)
		End Sub
		''' <summary>
		''' Requires a valid WS_Index1 (WS_Index2 for the end version below).
		''' </summary>
		Public Sub SetStartElevationFromWaleSeg(ByRef P3 As Project3D_Deep)
			X_START.Z = P3.WaleSegments(WS_Index1).Z
		End Sub
		Public Sub SetEndElevationFromWaleSeg(ByRef P3 As Project3D_Deep)
			X_END.Z = P3.WaleSegments(WS_Index2).Z
		End Sub

		''' <summary>
		''' Writes a container element with the given ID and one Anchor3D child per anchor; each
		''' child's ID is its 0-based position.
		''' </summary>
		Shared Sub WriteXMLlist(ByRef wn As XmlWriter, ByRef GENNAME As String, ByRef ID As String, ByRef L As List(Of Anchor3D))
			wn.WriteStartElement(GENNAME)
			wn.WriteAttributeString("ID", ID)
			Dim iCOUNT As Int32 = -1
			For Each V In L
				iCOUNT += 1
				V.WriteToXML(wn, "Anchor3D", iCOUNT)
			Next
			wn.WriteEndElement() 'Close Anchor3D ss
		End Sub
		''' <summary>
		''' Replaces the list contents. Only Anchor3D elements are read, each into a new anchor
		''' built with the parameterless constructor, so IsActive stays Nothing if the element has
		''' no stage data.
		''' </summary>
		Shared Sub ReadXMLlist(ByRef wn As XmlNodeList, ByRef L As List(Of Anchor3D))
			L.Clear()
			For Each n As XmlNode In wn
				Select Case n.LocalName
					Case "Anchor3D"
						Dim V As New Anchor3D
						V.ReadXML(n.ChildNodes)
						L.Add(V)
				End Select
			Next
		End Sub

		''' <summary>
		''' Numbers and booleans are written with VB's default string conversion.
		''' ConnectToBracingLineStart and ConnectToBracingLineEND are written as derived flags
		''' alongside the type codes, and ReadXML re-applies them.
		''' </summary>
		Sub WriteToXML(ByRef wn As XmlWriter, ByRef GENNAME As String, ByRef ID As String)
			wn.WriteStartElement(GENNAME)
			wn.WriteAttributeString("ID", ID)
			wn.WriteElementString("Name", Name)
			wn.WriteElementString("N1", N1)
			wn.WriteElementString("ConnectAtStartType", ConnectedAtStartType)
			wn.WriteElementString("ConnectAtEndType", ConnectedAtEndType)
			wn.WriteElementString("WS_Index1", WS_Index1)
			wn.WriteElementString("Xoff1", Xoff1)
			wn.WriteElementString("Xoff2", Xoff2)
			wn.WriteElementString("AutoAngle", AutoAngle)
			wn.WriteElementString("AutoGEN", AutoGEN)
			wn.WriteElementString("N2", N2)
			wn.WriteElementString("Lfree", Lfree)
			wn.WriteElementString("Lfix", Lfix)
			wn.WriteElementString("angleZ", angleZ)
			wn.WriteElementString("angleB", angleB)
			wn.WriteElementString("TB_Index", TB_Index)
			wn.WriteElementString("WS_Index2", WS_Index2)
			wn.WriteElementString("UserActive", UserActive)
			WriteBooleanArrayToXM(wn, "IsActive", IsActive, "Array")
			If MySupport IsNot Nothing Then
				MySupport.WriteToXML(wn, "MySupport", "MySupport")
			End If
			wn.WriteElementString("ConnectToBracingLineStart", ConnectToBracingLineStart)
			wn.WriteElementString("ConnectBracingLineTagStart", ConnectBracingLineTagStart)
			WriteNode3ToXML(wn, Me.X_START, "X_START", "node3")
			wn.WriteElementString("ConnectToBracingLineEND", ConnectToBracingLineEND)
			wn.WriteElementString("ConnectBracingLineTagEND", ConnectBracingLineTagEND)
			WriteNode3ToXML(wn, Me.X_END, "X_END", "node3")
			wn.WriteElementString("Tag", Tag)
			WriteNode3DarrayToXML(wn, Me.DrawNodes, "DrawNodes", "array")
			wn.WriteElementString("AttachToWallItem", AttachToWallItem)
			wn.WriteElementString("AttachToWallItemTag", AttachToWallItemTag)
			wn.WriteElementString("AttachStartPlateTag", Me.AttachStartPlateTag)
			wn.WriteElementString("TimeLineActiveState", TimeLineActiveState)
			wn.WriteElementString("StartWalerTag", StartWalerTag)
			wn.WriteElementString("EndWalerTag", EndWalerTag)
			wn.WriteElementString("IsPrestressed", Me.IsPrestressed)
			wn.WriteElementString("Prestress", Me.Prestress)
			wn.WriteElementString("TUNNELTAG", Me.TUNNELTAG)
			wn.WriteElementString("TUNNEL_LINESEGTAG", Me.TUNNEL_LINESEGTAG)
			wn.WriteElementString("TUNNEL_CALCITEM_TAG", Me.TUNNEL_CALCITEM_TAG)
			wn.WriteElementString("TUNNEL_CALCITEM_INDEX", Me.TUNNEL_CALCITEM_INDEX)
			If Me.DIR IsNot Nothing Then
				WriteNode3DToXML(wn, Me.DIR, "DIR", "Vector")
			End If
			wn.WriteElementString("StartConnectionItemTag", StartConnectionItemTag)

			wn.WriteElementString("InstallTolerance", Me.InstallTolerance)
			WriteStringListToXML(wn, "IntersectedAnchorTAGS", Me.IntersectedAnchorTAGS, "IntersectedAnchors")
			wn.WriteEndElement() 'Close Anchor3D 
		End Sub
		''' <summary>
		''' Values are converted from InnerText by VB's implicit conversions. Unknown elements are
		''' ignored, so files without newer elements keep the field defaults. UseWale1, UseNode2 and
		''' UseWale2 elements are also accepted, although WriteToXML does not write them.
		''' </summary>
		Sub ReadXML(ByRef wn As XmlNodeList)
			Dim UWALE1 As Boolean
			Dim UNODE2 As Boolean
			Dim UWALE2 As Boolean
			Dim YESNO As Boolean
			Dim YESND As Boolean
			For Each n As XmlNode In wn
				Select Case n.LocalName
					Case "Name" : Name = n.InnerText
					Case "ConnectAtStartType" : ConnectedAtStartType = n.InnerText
					Case "ConnectAtEndType" : ConnectedAtEndType = n.InnerText
					Case "UseWale1" : UWALE1 = n.InnerText
					Case "N1" : N1 = n.InnerText
					Case "WS_Index1" : WS_Index1 = n.InnerText
					Case "Xoff1" : Xoff1 = n.InnerText
					Case "Xoff2" : Xoff2 = n.InnerText
					Case "AutoAngle" : AutoAngle = n.InnerText
					Case "AutoGEN" : AutoGEN = n.InnerText
					Case "UseNode2" : UNODE2 = n.InnerText
					Case "N2" : N2 = n.InnerText
					Case "Lfree" : Lfree = n.InnerText
					Case "Lfix" : Lfix = n.InnerText
					Case "angleZ" : angleZ = n.InnerText
					Case "angleB" : angleB = n.InnerText
					Case "TB_Index" : TB_Index = n.InnerText
					Case "WS_Index2" : WS_Index2 = n.InnerText
					Case "UseWale2" : UWALE2 = n.InnerText
					Case "UserActive" : UserActive = n.InnerText
					Case "IsActive" : ReadBooleanArrayFromXML(n, IsActive)
					Case "MySupport"
						MySupport = New Support : MySupport.ReadXML(n.ChildNodes)
					Case "ConnectToBracingLineStart" : YESNO = n.InnerText
					Case "ConnectBracingLineTagStart" : ConnectBracingLineTagStart = n.InnerText
					Case "X_START" : ReadNodeFromXML(n, X_START)
					Case "ConnectToBracingLineEND" : YESND = n.InnerText
					Case "ConnectBracingLineTagEND" : ConnectBracingLineTagEND = n.InnerText
					Case "X_END" : ReadNodeFromXML(n, X_END)
					Case "Tag" : Tag = n.InnerText
					Case "DrawNodes" : ReadNode3DarrayFromXML(n, DrawNodes)
					Case "AttachToWallItem" : AttachToWallItem = n.InnerText
					Case "AttachToWallItemTag" : AttachToWallItemTag = n.InnerText
					Case "AttachStartPlateTag" : AttachStartPlateTag = n.InnerText
					Case "TimeLineActiveState" : TimeLineActiveState = n.InnerText
					Case "StartWalerTag" : StartWalerTag = n.InnerText
					Case "EndWalerTag" : EndWalerTag = n.InnerText
					Case "IsPrestressed" : IsPrestressed = n.InnerText
					Case "Prestress" : Prestress = n.InnerText
					Case "TUNNELTAG" : TUNNELTAG = n.InnerText
					Case "TUNNEL_LINESEGTAG" : TUNNEL_LINESEGTAG = n.InnerText
					Case "TUNNEL_CALCITEM_TAG" : TUNNEL_CALCITEM_TAG = n.InnerText
					Case "TUNNEL_CALCITEM_INDEX" : TUNNEL_CALCITEM_INDEX = n.InnerText
					Case "DIR" : ReadNode3DFromXML(n, DIR)
					Case "StartConnectionItemTag" : StartConnectionItemTag = n.InnerText
					Case "InstallTolerance" : InstallTolerance = n.InnerText
					Case "IntersectedAnchorTAGS" : ReadStringListFromXML(n, IntersectedAnchorTAGS)
				End Select
			Next
			' Stored flags override the type codes in this order. At the start, a bracing-line
			' flag beats a wale flag; at the end, bracing line beats node, which beats wale.
			If UWALE1 Then Me.ConnectedAtStartType = ConnectionType_Wale
			If YESNO Then Me.ConnectedAtStartType = ConnectionType_BracingLine
			If UWALE2 Then Me.ConnectedAtEndType = ConnectionType_Wale
			If UNODE2 Then Me.ConnectedAtEndType = ConnectionType_NODE
			If YESND Then Me.ConnectedAtEndType = ConnectionType_BracingLine
		End Sub

		''' <summary>
		''' Delimited text record: one line of 17 DIVS-separated fields ending in Xoff2, then
		''' UserActive, the stage upper bound and one line per stage. Further sections follow only
		''' when MyVER reaches 17.13, 17.15, 17.26 and 18.16. FromString must read the same order.
		''' </summary>
		Overloads Function ToString(ByRef DIVS As String, ByRef MyVER As Double) As String
			Dim str As String = ""
			str = str & Name & DIVS
			str = str & TB_Index & DIVS
			str += angleB & DIVS
			str += angleZ & DIVS
			str += AutoAngle & DIVS
			str += AutoGEN & DIVS
			str = str & N1 & DIVS
			str = str & N2 & DIVS
			str = str & Lfix & DIVS
			str = str & Lfree & DIVS
			str = str & UseNode2() & DIVS
			str = str & UseWale1() & DIVS
			str = str & UseWale2() & DIVS
			str = str & WS_Index1 & DIVS
			str = str & WS_Index2 & DIVS
			str = str & Xoff1 & DIVS
			str = str & Xoff2 & vbCrLf

			str = str & UserActive & vbCrLf
			Dim i As Int32
			Dim N As Int32
			Try
				N = IsActive.GetUpperBound(0)
			Catch ex As Exception
				N = -1
			End Try
			' Writes the upper bound, or -1 when IsActive is Nothing, so the reader knows how many
			' stage lines follow.
			str = str & N & vbCrLf
			If N >= 0 Then
				For i = 0 To N
					str = str & IsActive(i) & vbCrLf
				Next
			End If
			If MyVER >= 17.13 Then
				str = str & ConnectToBracingLineStart() & vbCrLf
				' Empty strings are replaced by a placeholder (" ", "-" or "-1") so each line has
				' content for the reader; these writes change the anchor's own fields. FromString
				' maps "-" back to empty.
				If ConnectBracingLineTagStart = "" Then ConnectBracingLineTagStart = " "
				str = str & ConnectBracingLineTagStart & vbCrLf
				str += D3_NodeToString(X_START, DIVS)
				str += ConnectToBracingLineEND() & vbCrLf
				If ConnectBracingLineTagEND = "" Then ConnectBracingLineTagEND = " "
				str += ConnectBracingLineTagEND & vbCrLf
				str += D3_NodeToString(X_END, DIVS)
			End If
			If MyVER >= 17.15 Then
				If Tag = "" Then Tag = " "
				str += Tag & vbCrLf
			End If
			If MyVER >= 17.26 Then
				str += AttachToWallItem & vbCrLf
				If AttachToWallItemTag = "" Then
					str += "-" & vbCrLf
				Else
					str += AttachToWallItemTag & vbCrLf
				End If
			End If
			If MyVER >= 18.16 Then
				If Me.AttachStartPlateTag = "" Then Me.AttachStartPlateTag = "-1"
				str += AttachStartPlateTag & vbCrLf
			End If
			Return str
		End Function
		''' <summary>
		''' Parses the ToString format starting at position n and leaves n after the record. Each
		''' DIVS field advances n by its length plus 1 and each line by its length plus 2, so DIVS
		''' must be a single character and line ends must be CRLF.
		''' </summary>
		Sub FromString(ByRef e As String, ByRef n As Int32, ByRef DIVS As String, ByRef MyVER As Double)
			Dim a As Int32
			a = e.IndexOf(DIVS, n)
			Dim S As String = e.Substring(n, a - n)
			Name = S
			n += S.Length + 1

			a = e.IndexOf(DIVS, n)
			S = e.Substring(n, a - n)
			Me.TB_Index = S
			n += S.Length + 1
			a = e.IndexOf(DIVS, n)
			S = e.Substring(n, a - n)
			Me.angleB = S
			n += S.Length + 1
			a = e.IndexOf(DIVS, n)
			S = e.Substring(n, a - n)
			Me.angleZ = S
			n += S.Length + 1
			a = e.IndexOf(DIVS, n)
			S = e.Substring(n, a - n)
			Me.AutoAngle = S
			n += S.Length + 1
			a = e.IndexOf(DIVS, n)
			S = e.Substring(n, a - n)
			Me.AutoGEN = S
			n += S.Length + 1
			a = e.IndexOf(DIVS, n)
			S = e.Substring(n, a - n)
			Me.N1 = S
			n += S.Length + 1
			a = e.IndexOf(DIVS, n)
			S = e.Substring(n, a - n)
			Me.N2 = S
			n += S.Length + 1
			a = e.IndexOf(DIVS, n)
			S = e.Substring(n, a - n)
			Me.Lfix = S
			n += S.Length + 1
			a = e.IndexOf(DIVS, n)
			S = e.Substring(n, a - n)
			Me.Lfree = S
			n += S.Length + 1
			a = e.IndexOf(DIVS, n)
			S = e.Substring(n, a - n)
			' The three flags are UseNode2, UseWale1 and UseWale2, in that order. UseWale1 is
			' applied at the very end, after the bracing-line flag, so in this format a wale start
			' overrides a bracing-line start, the opposite of ReadXML. For the end, the
			' bracing-line flag is applied after the node and wale flags.
			Dim U1 As Boolean = S
			n += S.Length + 1
			If U1 Then Me.ConnectedAtEndType = ConnectionType_NODE
			a = e.IndexOf(DIVS, n)
			S = e.Substring(n, a - n)
			Dim U2 As Boolean = S
			n += S.Length + 1
			a = e.IndexOf(DIVS, n)
			S = e.Substring(n, a - n)
			Dim U3 As Boolean = S
			n += S.Length + 1
			If U3 Then Me.ConnectedAtEndType = ConnectionType_Wale
			a = e.IndexOf(DIVS, n)
			S = e.Substring(n, a - n)
			Me.WS_Index1 = S
			n += S.Length + 1
			a = e.IndexOf(DIVS, n)
			S = e.Substring(n, a - n)
			Me.WS_Index2 = S
			n += S.Length + 1
			a = e.IndexOf(DIVS, n)
			S = e.Substring(n, a - n)
			Me.Xoff1 = S
			n += S.Length + 1
			a = e.IndexOf(vbCrLf, n)
			S = e.Substring(n, a - n)
			Me.Xoff2 = S
			n += S.Length + 2
			a = e.IndexOf(vbCrLf, n)
			S = e.Substring(n, a - n)
			Me.UserActive = S
			n += S.Length + 2
			a = e.IndexOf(vbCrLf, n)
			S = e.Substring(n, a - n)
			Dim NN As Int32 = S
			n += S.Length + 2

			' A stored upper bound of -1 produces a one-stage False array rather than Nothing.
			If NN >= 0 Then
				ReDim Me.IsActive(NN)
				For i = 0 To NN
					a = e.IndexOf(vbCrLf, n)
					S = e.Substring(n, a - n)
					IsActive(i) = S
					n += S.Length + 2
				Next
			Else
				ReDim Me.IsActive(0)
			End If
			Dim ConnectToBracingLineStart As Boolean
			Dim ConnectToBracingLineEND As Boolean
			If MyVER >= 17.13 Then
				ConnectToBracingLineStart = GetTextToCharNew(e, n, vbCr)
				Me.ConnectBracingLineTagStart = GetTextToCharNew(e, n, vbCr)
				D3_StringToNode(e, n, X_START, DIVS)
				If ConnectToBracingLineStart Then Me.ConnectedAtStartType = ConnectionType_BracingLine

				ConnectToBracingLineEND = GetTextToCharNew(e, n, vbCr)
				Me.ConnectBracingLineTagEND = GetTextToCharNew(e, n, vbCr)
				If ConnectToBracingLineEND Then Me.ConnectedAtEndType = ConnectionType_BracingLine
				D3_StringToNode(e, n, X_END, DIVS)
			End If
			' Records below 17.15 carry no tag, so a fresh one is drawn from the project counter.
			If MyVER >= 17.15 Then
				Tag = GetTextToCharNew(e, n, vbCr)
			Else
				Me.SetTag(Project3D.CounterNextAnchor3D)
			End If

			If MyVER >= 17.26 Then
				Me.AttachToWallItem = GetTextToCharNew(e, n, vbCr)
				Me.AttachToWallItemTag = GetTextToCharNew(e, n, vbCr)
				If Me.AttachToWallItemTag = "-" Then Me.AttachToWallItemTag = ""
			Else
				Me.AttachToWallItem = False
				Me.AttachToWallItemTag = ""
			End If
			If MyVER >= 18.16 Then
				Me.AttachStartPlateTag = GetTextToCharNew(e, n, vbCr)
			Else
				Me.AttachStartPlateTag = "-1"
			End If

			If U2 Then Me.ConnectedAtStartType = ConnectionType_Wale
		End Sub

		''' <summary>
		''' Copies the definition fields into A2. MySupport, UserActive, DrawNodes and DetectPath
		''' are not copied, and the tag is copied only with OptCopyTag. A blank source tag is first
		''' set to " ".
		''' </summary>
		Sub CopyTo(ByRef A2 As Anchor3D, ByVal OptCopyTag As Boolean)
			Dim i, N As Int32
			Try
				N = IsActive.GetUpperBound(0)
			Catch ex As Exception
				N = -1
			End Try
			If Tag = "" Then Tag = " "
			If OptCopyTag Then A2.Tag = Tag
			If N >= 0 Then
				' A2's array is resized to match and then overwritten, giving A2 its own copy; a
				' Nothing source array leaves A2's array Nothing.
				ReDim Preserve A2.IsActive(N)
				For i = 0 To N
					A2.IsActive(i) = IsActive(i)
				Next
			Else
				Try
					A2.IsActive = Nothing
				Catch ex As Exception

				End Try
			End If
			A2.Name = Name
			A2.ConnectedAtStartType = Me.ConnectedAtStartType
			A2.ConnectedAtEndType = Me.ConnectedAtEndType

			A2.N1 = N1
			A2.WS_Index1 = WS_Index1
			A2.Xoff1 = Xoff1
			A2.Xoff2 = Xoff2
			A2.AutoAngle = AutoAngle
			A2.AutoGEN = AutoGEN
			A2.EndWalerTag = EndWalerTag
			A2.StartWalerTag = StartWalerTag
			A2.N2 = N2
			A2.Lfree = Lfree
			A2.Lfix = Lfix
			A2.angleZ = angleZ
			A2.angleB = angleB
			A2.TB_Index = TB_Index
			A2.WS_Index2 = WS_Index2

			A2.ConnectBracingLineTagEND = Me.ConnectBracingLineTagEND
			A2.ConnectBracingLineTagStart = Me.ConnectBracingLineTagStart
			If Me.X_START IsNot Nothing Then Copy_Node3D(X_START, A2.X_START)
			If Me.X_END IsNot Nothing Then Copy_Node3D(X_END, A2.X_END)


			A2.AttachToWallItem = Me.AttachToWallItem
			A2.AttachToWallItemTag = Me.AttachToWallItemTag
			A2.AttachStartPlateTag = Me.AttachStartPlateTag
			A2.TimeLineActiveState = Me.TimeLineActiveState
			A2.IsPrestressed = Me.IsPrestressed
			A2.Prestress = Me.Prestress
			A2.TUNNELTAG = Me.TUNNELTAG
			A2.TUNNEL_LINESEGTAG = Me.TUNNEL_LINESEGTAG


			A2.TUNNEL_CALCITEM_TAG = Me.TUNNEL_CALCITEM_TAG
			A2.TUNNEL_CALCITEM_INDEX = Me.TUNNEL_CALCITEM_INDEX
			A2.DIR = Me.DIR.Clone
			A2.StartConnectionItemTag = Me.StartConnectionItemTag
			A2.InstallTolerance = Me.InstallTolerance
			' AddRange appends to A2's existing intersection list, so copying into a non-empty
			' target keeps its old entries.
			If Me.IntersectedAnchorTAGS IsNot Nothing Then A2.IntersectedAnchorTAGS.AddRange(Me.IntersectedAnchorTAGS)
		End Sub
		''' <summary>
		''' Copies each anchor through CopyTo with tags kept, so the new list shares no activation
		''' arrays with the old one.
		''' </summary>
		Shared Function CloneList(ByRef L As List(Of Anchor3D)) As List(Of Anchor3D)
			Dim Lr As New List(Of Anchor3D)
			For Each V In L
				Dim V2 As New Anchor3D
				V.CopyTo(V2, True)
				Lr.Add(V2)
			Next
			Return Lr
		End Function

		''' <summary>
		''' Tag of whatever the start is attached to: the wale tag, node tag, bracing-line tag (or,
		''' on request, the tag of the wall segment that owns the line), tunnel tag or slab tag.
		''' Returns "" when nothing resolves.
		''' </summary>
		Function returnStartItemTag(ByRef P3 As Project3D_Deep, Optional ByVal GetWallSegmentWherePossible As Boolean = False) As String
			Select Case ConnectedAtStartType
				Case ConnectionType_NOT_DEFINED : Return ""
				Case ConnectionType_Wale : Return StartWalerTag
				Case ConnectionType_NODE : Return P3.NODES(N1).TAG
				Case ConnectionType_BracingLine
					If GetWallSegmentWherePossible Then
						Dim WS = GetWallSegmentWhereBracingLineBelongs(Me.ConnectBracingLineTagStart, P3.WallPerimeters)
						If WS IsNot Nothing Then Return WS.Tag
						Return ""
					End If
					Dim br = GetBracingLineByTag(Me.ConnectBracingLineTagStart, P3.WallPerimeters)
					If br IsNot Nothing Then Return br.Tag
					Return ""
				Case ConnectionType_Tunnel
					Return Me.TUNNELTAG
				Case ConnectionType_SLAB3D
					Return Me.StartConnectionItemTag
				Case Else : Return ""
			End Select
		End Function

		''' <summary>
		''' Checks whether the start reference (node N1 or wale WS_Index1) appears in the lookup
		''' arrays, and for node ends also N2. Returns False when the references are found and True
		''' when one is missing or the lookup throws. A missing start returns at once without
		''' checking the end, and matched values are written back unchanged.
		''' </summary>
		Function Examine_Anchor3D(ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef iOriginal() As Int32, ByRef iOriginalV() As Int32, ByRef iWallPerOriginal() As Int32, ByRef iWaleOriginal() As Int32) As Boolean
			Dim B As Boolean = True
			Dim I1, N, NV2 As Int32
			Try
				N = NN.Count - 1
			Catch ex As Exception
			End Try
			Try
				NV2 = NV.Count - 1
			Catch ex As Exception
			End Try
			If UseWale1() = False Then
				Try
					Dim countN As Int32 = iOriginal.GetUpperBound(0)
					For I1 = 0 To countN
						If iOriginal(I1) = N1 Then
							Me.N1 = iOriginal(I1)
							B = False
							GoTo 20
						End If
					Next
					B = True
				Catch ex As Exception
					B = True
				End Try
				GoTo 10
			Else
				Try
					Dim countN As Int32 = iWaleOriginal.GetUpperBound(0)
					For I1 = 0 To countN
						If iWaleOriginal(I1) = Me.WS_Index1 Then
							Me.WS_Index1 = iWaleOriginal(I1)
							B = False
							GoTo 20
						End If
					Next
					B = True
				Catch ex As Exception
					B = True
				End Try
				GoTo 10
			End If
20:
			If UseNode2() = False Then GoTo 10
			If UseWale2() = False Then
				Try
					Dim countN As Int32 = iOriginal.GetUpperBound(0)
					For i = 0 To countN
						If iOriginal(i) = Me.N2 Then
							Me.N2 = iOriginal(i)
							B = False
							GoTo 10
						End If
					Next
					B = True
				Catch ex As Exception
					B = True
				End Try
			Else
				Try
					Dim countN As Int32 = iWaleOriginal.GetUpperBound(0)
					For i = 0 To countN
						If iWaleOriginal(i) = Me.N2 Then
							Me.WS_Index2 = iWaleOriginal(i)
							B = False
							GoTo 10
						End If
					Next
					B = True
				Catch ex As Exception
					B = True
				End Try
			End If
10:
			Return B
		End Function


		''' <summary>
		''' Appends a copy of this anchor with a new project tag, active from stage iST to nST with
		''' earlier stages False. It is named by its 1-based position, so the fifth anchor in the
		''' list becomes "Anchor 5".
		''' </summary>
		Sub Add_NewAnchor3D(ByRef S As List(Of Anchor3D), ByRef iST As Int32, ByVal nST As Int32, ByRef P3 As Project3D_Deep)
			Dim N As Int32 = -1
			S.Add(New Anchor3D(True, P3))
			N = S.Count - 1
			CopyTo(S(N), False)
			ReDim S(N).IsActive(nST)
			For i8 = iST To nST
				S(N).IsActive(i8) = True
			Next
			S(N).Name = "Anchor " & N + 1
		End Sub
		''' <summary>
		''' For each stage, Fx becomes the larger magnitude of the start and end forces, replacing
		''' any earlier Fx. The support arrays must reach IsActive's upper bound.
		''' </summary>
		Sub Pass_Fx_AndMaxMinVals()
			Dim N As Int32 = Me.IsActive.GetUpperBound(0)
			For i = 0 To N
				MySupport.Fx(i) = Math.Max(Math.Abs(MySupport.FxST(i)), Math.Abs(MySupport.FxEND(i)))
			Next
		End Sub
		''' <summary>
		''' Largest stored Fx, starting from 0, so all-negative values return 0. Any error, such as
		''' MySupport being Nothing, returns the value reached so far.
		''' </summary>
		Function Return_MaxFX() As Double
			On Error GoTo 10
			Dim B As Double
			Dim Nn As Int32 = Me.MySupport.Fx.GetUpperBound(0)
			For i = 0 To Nn
				B = Math.Max(B, Me.MySupport.Fx(i))
			Next
10:
			Return B
		End Function
		Shared Function Return_MaxFX(ByRef S3 As List(Of Anchor3D)) As Double
			Dim B As Double
			If S3 IsNot Nothing Then
				Dim N = S3.Count - 1
				For i = 0 To N
					B = Math.Max(B, S3(i).Return_MaxFX())
				Next
			End If
			Return B
		End Function
		''' <summary>
		''' Plan angle of the anchor. With AutoAngle it is the angle FindAnglefromX gives for the
		''' wale's N2 and N1 nodes, minus 90 degrees, plus angleB; otherwise it is angleB alone.
		''' IsStartB selects the start or end wale.
		''' </summary>
		Function MyAngle(ByRef NN As List(Of NODE), ByRef WS As List(Of WaleSegment), ByRef IsStartB As Boolean) As Double
			Dim THETArad As Double
			Dim CX = Me.WS_Index1
			If IsStartB = False Then CX = Me.WS_Index2
			THETArad = FindAnglefromX(NN(WS(CX).N2).X, NN(WS(CX).N2).Y, NN(WS(CX).N1).X, NN(WS(CX).N1).Y)
			If Me.AutoAngle Then
				THETArad += RAD(-90)
				THETArad += Me.angleB * RAD(180) / 180
			Else
				THETArad = Me.angleB * RAD(180) / 180
			End If
			Return THETArad
		End Function
		''' <summary>
		''' Scales the lengths and offsets by U.L and optionally rounds them to U.rL decimals.
		''' Angles and stage data are left untouched, and X_START and X_END are passed to their own
		''' ModifyUnits with U.L.
		''' </summary>
		Sub ModifyUnits(ByRef U As UnitConversion, ByRef DoRound As Boolean)
			Me.Lfix *= U.L
			Me.Lfree *= U.L
			Me.Xoff1 *= U.L
			Me.Xoff2 *= U.L
			If DoRound Then
				Me.Lfix = Math.Round(Me.Lfix, U.rL)
				Me.Lfree = Math.Round(Me.Lfree, U.rL)
				Me.Xoff1 = Math.Round(Xoff1, U.rL)
				Me.Xoff2 = Math.Round(Xoff2, U.rL)
			End If
			If Me.X_END IsNot Nothing Then X_END.ModifyUnits(U.L, False)
			If Me.X_START IsNot Nothing Then X_START.ModifyUnits(U.L, False)
		End Sub
		''' <summary>
		''' Finds the design section for the anchor, from the bracing line's perimeter and segment
		''' or from the start wale's; a segment with UseCustomDS overrides the perimeter's section.
		''' It then checks each stored stage and updates the maximum ratios.
		''' </summary>
		Sub PerformStructuralChecks(ByRef MyIndex As Int32, ByRef P3 As Project3D_Deep)
			Dim ds_index As Int32
			Dim wp_Index, ws_index, seg_index As Int32
			If Me.ConnectToBracingLineStart Then
				wp_Index = Project3D_Utilities.BracingLineUtilities.GetWallPerimeterAndSegByTag(ConnectBracingLineTagStart, ws_index, P3.WallPerimeters, seg_index)
			Else
				wp_Index = P3.WaleSegments(Me.WS_Index1).WP_Index
				ws_index = P3.WaleSegments(Me.WS_Index1).WS_Index
			End If
			If P3.WallPerimeters(wp_Index).SEGS(ws_index).UseCustomDS Then
				ds_index = P3.WallPerimeters(wp_Index).SEGS(ws_index).DSindex
			Else
				ds_index = P3.WallPerimeters(wp_Index).DS_Index
			End If

			Dim N = Me.IsActive.GetUpperBound(0)
			For i = 0 To N
				PerformStructuralChecks(i, MyIndex, P3.WallPerimeters, P3.WaleSegments, P3.DesignSections(ds_index), P3.Borings(P3.DesignSections(ds_index).BoringIndex), P3.Soils, P3)
			Next i
			Me.SetMaxMinStressChecks()
		End Sub
		''' <summary>
		''' Single-stage check. Copies the anchor geometry into MySupport and clamps the stage to
		''' the section's stage count. Partial factors start at 1 and take concrete-code load
		''' factors, then soil-code or multiple-code overrides. Everything is then passed to
		''' Support_New.PerformTiebackChecks with MySupport.
		''' </summary>
		Sub PerformStructuralChecks(ByRef MyN As Int32, ByRef MyIndex As Int32, ByRef WP As List(Of WallPerimeter), ByRef W3 As List(Of WaleSegment), ByRef DS As DesignSection, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef P3 As Project3D_Deep)

			Dim str01 As String = " "
			Dim str02 As String = " "
			Dim iWALL As Int32
			Dim SoilCodeB As String = ""
			Dim i As Int32
			Dim MYCODE As New General_SoilCode
			Reset_SoilCode(MYCODE)
			Me.MySupport.Lfix = Me.Lfix
			Me.MySupport.Lfree = Me.Lfree
			Me.MySupport.Angle = Me.angleZ
			' iWALL is never assigned, so wall data always comes from staging entry 0.
			Me.MySupport.X = DS.Staging(iWALL).MyWall.X
			If Me.ConnectToBracingLineStart = False Then
				Me.MySupport.Z = W3(Me.WS_Index1).Z
			Else
				Me.MySupport.Z = X_START.Z
			End If
			Me.MySupport.WallIndexEnd = -1
			Dim STG = Math.Min(MyN, DS.GetNumberOfStages)
			Dim USC = DS.Return_CurrentUserSoilCode
			DS.Return_TempUserCode(STG, USC, MYCODE)

			Dim gammaST As Double = 1
			Dim gammaT As Double = 1
			Dim gammaP As Double = 1
			Dim Use_FS_Wall As Boolean = False
			Dim FS_Live As Double = 1.6
			Dim FS_Dead As Double = 1.2
			Dim gammaB1 As Double = 1
			Dim gammaB2 As Double = 1
			Dim gammaB3 As Double = 1
			Dim gammaB4 As Double = 1
			FS_Live = ConcreteCodes(DS.ConcCodeIndex).FS_Live
			FS_Dead = ConcreteCodes(DS.ConcCodeIndex).FS_Dead
			Dim FS_Wall As Double = 1
			If DS.Staging(0).S(STG).UseMultipleCodes Or DS.Staging(0).S(STG).SoilCode_Use Then
				gammaT = MYCODE.S(0).F_ANCH_T
				gammaP = MYCODE.S(0).F_ANCH_P
				FS_Live = MYCODE.S(0).F_LV
				FS_Dead = MYCODE.S(0).F_LP
				Use_FS_Wall = True
				Dim useWall = MYCODE.S(0).UseWallFS
				FS_Wall = MYCODE.S(0).F_Wall
				gammaB3 = MYCODE.S(0).F_Qskin
				If FS_Wall <= 0 Then FS_Wall = 1
			End If
			' Lookup failures here are swallowed, leaving the factors at their earlier values.
			Try
				If DS.Staging(0).S(STG).SoilCode_Use Then
					gammaB4 = SoilCodes(DS.Staging(0).S(STG).SoilCode_Index).PileR(2).GammaB(SoilCodes(DS.Staging(0).S(STG).SoilCode_Index).S(DS.Staging(0).S(STG).SoilCode_Case).RcombPiles)
					gammaST = SoilCodes(DS.Staging(0).S(STG).SoilCode_Index).PileR(2).GammaST(SoilCodes(DS.Staging(0).S(STG).SoilCode_Index).S(DS.Staging(0).S(STG).SoilCode_Case).RcombPiles)
				End If
				If DS.Staging(0).S(STG).UseMultipleCodes Then
					gammaB3 = MYCODE.PileR(2).GammaB(0)
					gammaST = MYCODE.PileR(2).GammaST(0)
				End If
			Catch ex As Exception
			End Try
			Dim SPringCapacity = New Support_New
			With SPringCapacity
				.PerformTiebackChecks(Me.MySupport, MyIndex, STG, DS, gammaB3, MYCODE, False, gammaB1, gammaST, gammaB4, DS.Staging(iWALL).MyWall, MySoils, MyB, DS.UseCustomLineMode, SoilCodeB, str01, str02, P3)
			End With
		End Sub
		''' <summary>
		''' Maxima over all stored stages, starting from 0, so negative ratios report 0.
		''' </summary>
		Sub SetMaxMinStressChecks()
			Dim MYM As Double = 0
			Dim mym_STR As Double = 0
			Dim mym_GEO As Double = 0
			Dim N = IsActive.GetUpperBound(0)
			For i = 0 To N
				MYM = Math.Max(Me.MySupport.StressCheck(i), MYM)
				mym_STR = Math.Max(Me.MySupport.StressCheckSTR(i), mym_STR)
				mym_GEO = Math.Max(Me.MySupport.StressCheckGEO(i), mym_GEO)
			Next
			Me.MySupport.StressCheckMax = MYM
			Me.MySupport.StressCheckMaxSTR = mym_STR
			Me.MySupport.StressCheckMaxGEO = mym_GEO
		End Sub
		''' <summary>
		''' Returns the tieback's strand colour, or the support stress colour (mode 1) when result
		''' display 25 is on and the 3D frame has been calculated. ReturnGEOcolor works the same way
		''' with the fix colour and mode 2.
		''' </summary>
		Function ReturnSTRcolor(ByRef MyN As Int32, ByRef TB As Tieback, ByRef MyDrawResults() As Boolean, ByRef Frame3DIsCalculated As Boolean) As Color
			Dim CL As Color = TB.StrandColor
			If MyDrawResults(25) = True And Frame3DIsCalculated = True Then
				Dim Nst = Math.Min(MyN, Me.IsActive.GetUpperBound(0))
				CL = DrawDeepEX2D.SupportStressColor(Me.MySupport, Nst, 1, 0)
			End If
			Return CL
		End Function
		Function ReturnGEOcolor(ByRef MyN As Int32, ByRef TB As Tieback, ByRef MyDrawResults() As Boolean, ByRef Frame3DIsCalculated As Boolean) As Color
			Dim CL As Color = TB.FixColor
			If MyDrawResults(25) = True And Frame3DIsCalculated = True Then
				Dim Nst = Math.Min(MyN, Me.IsActive.GetUpperBound(0))
				CL = DrawDeepEX2D.SupportStressColor(Me.MySupport, Nst, 2, 0)
			End If
			Return CL
		End Function
		''' <summary>
		''' Unlike Pass_Fx_AndMaxMinVals, this keeps the signed maximum of the existing Fx, FxST and
		''' FxEND.
		''' </summary>
		Sub PassMaxForces()
			Dim N = Me.IsActive.GetUpperBound(0)
			For i = 0 To N
				MySupport.Fx(i) = Math.Max(MySupport.Fx(i), MySupport.FxST(i))
				MySupport.Fx(i) = Math.Max(MySupport.Fx(i), MySupport.FxEND(i))
			Next

		End Sub
		''' <summary>
		''' Text is drawn only when the frame is calculated, result display 25 is on and Show_MinMax
		''' is set.
		''' </summary>
		Private Sub DrawStressCheck(ByRef g As Graphics, ByRef MyN As Int32, ByRef myTheta As Double, ByRef MyX3 As Int32, ByRef MyY3 As Int32, ByRef MyDrawResults() As Boolean, ByRef Frame3DIsCalculated As Boolean)
			If Frame3DIsCalculated = False Then Exit Sub
			If MyDrawResults(25) = False Then Exit Sub
			If Show_MinMax = False Then Exit Sub
			Dim S = Return_Stress_String(MyN, 0)
			RotateString(g, S, myTheta, MyX3, MyY3, MyFontMedium)
		End Sub
		''' <summary>
		''' StressResultB picks stage values (0), this anchor's maxima (1) or global maxima (2); any
		''' other value returns only the labels. Values are rounded to 3 decimals and returned as
		''' two lines.
		''' </summary>
		Private Function Return_Stress_String(ByRef MyN As Int32, ByRef StressResultB As Int32) As String
			Dim S, SS As String
			S = "GEO= " : SS = "STR= "
			Select Case StressResultB
				Case 0 ' for support stage
					S = S & Math.Round(Me.MySupport.StressCheckGEO(MyN), 3)
					SS = SS & Math.Round(Me.MySupport.StressCheckSTR(MyN), 3)
				Case 1 'anchor capacity
					S = S & Math.Round(Me.MySupport.StressCheckMaxGEO, 3)
					SS = SS & Math.Round(Me.MySupport.StressCheckMaxSTR, 3)
				Case 2 'Global anchor capacity
					S = S & Math.Round(Me.MySupport.StressCheckMaxGEOGlobal, 3)
					SS = SS & Math.Round(Me.MySupport.StressCheckMaxSTRGlobal, 3)
			End Select
			Return S & vbCrLf & SS
		End Function
		''' <summary>
		''' Fills S as (column, row): 7 columns and one row per stage, plus 2 header rows when
		''' OptHeaderB is set. For example, upper bound 2 with a header gives S(6, 4), with stages
		''' in rows 2 to 4. Inactive stages show "-" in every data column.
		''' </summary>
		Sub GenerateSummaryTable(ByRef S(,) As String, ByRef OptHeaderB As Boolean, ByRef MyI As MODprojectInfo.ProjectInformation)
			Dim i As Int32, N = Me.IsActive.GetUpperBound(0)
			Dim c As Int32
			If OptHeaderB = True Then c = 2
			ReDim S(6, N + c)
			If OptHeaderB = True Then
				i = 0
				S(0, i) = "Stage" : S(1, i) = "Axial force" : S(2, i) = "Cap. STR" : S(3, i) = "Cap. GEO" : S(4, i) = "RAT" : S(5, i) = "RAT GEO" : S(6, i) = "RAT STR"
				i = 1
				S(0, i) = "Name" : S(1, i) = "(" & MyI.UnitF & ")" : S(2, i) = "(" & MyI.UnitF & ")" : S(3, i) = "(" & MyI.UnitF & ")" : S(4, i) = "-" : S(5, i) = "-" : S(6, i) = "-"
			End If
			Dim k As Int32
			For k = 0 To N
				i = k + c
				S(0, i) = "Stage " & k
				If Me.IsActive(k) Then
					S(1, i) = Math.Round(Me.MySupport.Fx(k), MyI.RoundF)
					S(2, i) = Math.Round(Me.MySupport.PallSTR(k), MyI.RoundF)
					S(3, i) = Math.Round(Me.MySupport.PallGEO(k), MyI.RoundF)
					S(4, i) = Math.Round(Me.MySupport.StressCheck(k), 3)
					S(5, i) = Math.Round(Me.MySupport.StressCheckGEO(k), 3)
					S(6, i) = Math.Round(Me.MySupport.StressCheckSTR(k), 3)
				Else
					For j = 1 To S.GetUpperBound(0)
						S(j, i) = "-"
					Next
				End If
			Next k
		End Sub
		''' <summary>
		''' One row per anchor with OptShowAll. Otherwise only anchors whose start or end wale lies
		''' within 0.5 of Zlowest are listed; they are counted first to size S and then filled. Only
		''' wale ends are tested, so anchors starting on bracing lines, nodes, tunnels or slabs
		''' never appear in the filtered table.
		''' </summary>
		Shared Sub GenerateSummaryTable(ByRef S(,) As String, ByRef OptHeaderB As Boolean, ByRef STR3D As List(Of Anchor3D), ByRef OptShowAll As Boolean, ByRef Zlowest As Double, ByRef P3 As Project3D_Deep)
			If STR3D Is Nothing Then Exit Sub
			Dim i As Int32, c As Int32 = Nothing, N As Int32
			Dim F As Double
			If OptShowAll = True Then
				If OptHeaderB = True Then c = 2
				N = STR3D.Count - 1
				ReDim S(7, N + c)
				If OptHeaderB = True Then
					i = 0
					S(0, i) = "Anchor" : S(1, i) = "Free Length" : S(2, i) = "Fixed Length" : S(3, i) = "Section" : S(4, i) = "Axial force" : S(5, i) = "RAT" : S(6, i) = "RAT GEO" : S(7, i) = "RAT STR"
					i = 1
					S(0, i) = "Name" : S(1, i) = "(" & P3.GeneralInfo.UnitL & ")" : S(2, i) = "(" & P3.GeneralInfo.UnitL & ")" : S(3, i) = "Name" : S(4, i) = "(" & P3.GeneralInfo.UnitF & ")" : S(5, i) = "-" : S(6, i) = "-" : S(7, i) = "-"
				End If
				Dim k As Int32
				For k = 0 To N
					i = k + c
					S(0, i) = STR3D(k).Name
					S(1, i) = Math.Round(STR3D(k).MySupport.Lfree, 3)
					S(2, i) = Math.Round(STR3D(k).MySupport.Lfix, 3)
					S(3, i) = P3.Tiebacks(STR3D(k).TB_Index).Name
					F = Array_FindMax(STR3D(k).MySupport.Fx)
					S(4, i) = Math.Round(F, P3.GeneralInfo.RoundF)
					S(5, i) = Math.Round(STR3D(k).MySupport.StressCheckMax, 3)
					S(6, i) = Math.Round(STR3D(k).MySupport.StressCheckMaxGEO, 3)
					S(7, i) = Math.Round(STR3D(k).MySupport.StressCheckMaxSTR, 3)
				Next k
			Else
				' N counts matches from -1, so it ends as the last data index.
				N = -1
				Dim AnchorActive As Boolean
				Dim DZ As Double = 0.5
				For k = 0 To STR3D.Count - 1
					AnchorActive = False
					If STR3D(k).UseWale1 Then
						If VAL_IsWithinTolerance(P3.WaleSegments(STR3D(k).WS_Index1).Z, Zlowest, DZ) Then
							AnchorActive = True
						End If
					End If
					If STR3D(k).UseWale2 Then
						If VAL_IsWithinTolerance(P3.WaleSegments(STR3D(k).WS_Index2).Z, Zlowest, DZ) Then
							AnchorActive = True
						End If
					End If
					If AnchorActive Then
						N += 1
					End If
				Next k
				If OptHeaderB = True Then c = 2
				ReDim S(7, N + c)
				' Without a header, the first match lands in row 0; with a header, i is 1, so the
				' first match lands in row 2.
				i = -1
				If OptHeaderB = True Then
					i = 0
					S(0, i) = "Anchor" : S(1, i) = "Free Length" : S(2, i) = "Fixed Length" : S(3, i) = "Section" : S(4, i) = "Axial force" : S(5, i) = "RAT" : S(6, i) = "RAT GEO" : S(7, i) = "RAT STR"
					i = 1
					S(0, i) = "Name" : S(1, i) = "(" & P3.GeneralInfo.UnitL & ")" : S(2, i) = "(" & P3.GeneralInfo.UnitL & ")" : S(3, i) = "Name" : S(4, i) = "(" & P3.GeneralInfo.UnitF & ")" : S(5, i) = "-" : S(6, i) = "-" : S(7, i) = "-"
				End If
				For k = 0 To STR3D.Count - 1
					AnchorActive = False
					If STR3D(k).UseWale1 Then
						If VAL_IsWithinTolerance(P3.WaleSegments(STR3D(k).WS_Index1).Z, Zlowest, DZ) Then
							AnchorActive = True
						End If
					End If
					If STR3D(k).UseWale2 Then
						If VAL_IsWithinTolerance(P3.WaleSegments(STR3D(k).WS_Index2).Z, Zlowest, DZ) Then
							AnchorActive = True
						End If
					End If
					If AnchorActive Then
						i += 1
						S(0, i) = STR3D(k).Name
						S(1, i) = Math.Round(STR3D(k).MySupport.Lfree, 3)
						S(2, i) = Math.Round(STR3D(k).MySupport.Lfix, 3)
						S(3, i) = P3.Tiebacks(STR3D(k).TB_Index).Name
						F = Array_FindMax(STR3D(k).MySupport.Fx)
						S(4, i) = Math.Round(F, P3.GeneralInfo.RoundF)
						S(5, i) = Math.Round(STR3D(k).MySupport.StressCheckMax, 3)
						S(6, i) = Math.Round(STR3D(k).MySupport.StressCheckMaxGEO, 3)
						S(7, i) = Math.Round(STR3D(k).MySupport.StressCheckMaxSTR, 3)
					End If
				Next k
			End If
		End Sub
#Region "Costs"
		''' <summary>
		''' Adds this anchor's quantities to the stage totals and, with OptAddToCost, its costs. The
		''' strand length is split into rock and soil parts using the boring. An end on a wale, or a
		''' WS_Index2 above 0, is treated as grout-free with two headers and a soil length equal to
		''' Lfree.
		''' </summary>
		Sub Cost_AddQuantities(ByRef MyTB As Tieback, ByRef MyI As ProjectInformation, ByRef STC As StageCost, ByRef C As COST, ByRef B As Boring, ByRef OptAddToCost As Boolean, ByRef P3 As Project3D_Deep)
			Dim steel_density As Double = 7.85 'kn
			Dim kNTOKips As Double = 1000
			If MyI.UnitSystem = 1 Then
				steel_density = 0.245
				kNTOKips = 1000
			End If
			Dim Lstrand_soil, Lstrand_rock, VSTRAND_rock_Cost, VGROUT, all_grout_FACTOR, VGROUT_STRAND As Double
			Dim f1 As Boolean
			Dim NHEADER As Int32 = 1
			Dim NODEZ As Double
			If UseWale1() Then NODEZ = P3.WaleSegments(Me.WS_Index1).Z
			Lstrand_rock = Calculate_TiebackRock_L(B, Me.Lfree, Me.Lfix, NODEZ, Me.angleZ, P3.GeneralInfo, P3)
			VSTRAND_rock_Cost = Lfix + Lfree
			Lstrand_soil = VSTRAND_rock_Cost - Lstrand_rock
			If UseWale2() Or WS_Index2 > 0 Then
				VSTRAND_rock_Cost = Lfree
				Lstrand_soil = Lfree
				VSTRAND_rock_Cost = 0
				f1 = True
				NHEADER = 2
			End If
			' Steel weight = free steel area * ConvDX^2 * total length * density. Grout = fixed
			' length times the annulus (Afix - Afree) scaled by the overbreak percentage (10 gives
			' 1.1), plus, along Lfree, the fixed-diameter circle minus the steel.
			Dim Vsteel = MyTB.Afree * (MyI.ConvDX ^ 2) * (Lfix + Lfree) * steel_density
			VGROUT = (Me.Lfix * (MyI.ConvDX ^ 2)) * (MyTB.Afix - MyTB.Afree) * (1 + C.C_TB.grout_Over / 100)
			VGROUT_STRAND = ((MyI.ConvDX ^ 2) * ((Math.PI * ((MyTB.Dfix ^ 2)) / 4) - MyTB.Afree))
			If f1 Then
				VGROUT = 0
				VGROUT_STRAND = 0
			End If
			VGROUT += VGROUT_STRAND * Me.Lfree
			STC.Qtb_Lsoil += Lstrand_soil
			STC.Qtb_Lrock += Lstrand_rock
			STC.Qtb_Wsteel += Vsteel
			STC.Qtb_Vgrout += VGROUT
			STC.Qtb_Nheader += NHEADER
			If OptAddToCost = True Then
				Dim SC_Size, SC_MAT, SC_INST As Double
				' The size factor f * (Dfix / ST_D)^m scales both installation rates; without size
				' factors it is 1. Rock length is priced at the RC rate and soil length at the SC
				' rate.
				If C.C_TB.UseSizeFactors Then
					SC_Size = C.C_TB.f * ((P3.Tiebacks(TB_Index).Dfix / C.C_TB.ST_D) ^ C.C_TB.m)
				Else
					SC_Size = 1
				End If
				SC_MAT = C.C_TB.SC(C.C_TB.S_Type)
				SC_INST = C.C_TB.RC(C.C_TB.R_Type)
				STC.CTB_INST_Rock += (SC_Size * SC_INST) * Lstrand_rock
				STC.Ctb_INST_Soil += (SC_Size * SC_MAT) * Lstrand_soil
				Dim fy As Double = P3.Tiebacks(TB_Index).Fy
				Dim E_F As Double = 1, MatIndex As Int32, CMat As Double
				Dim SteelCost As Double
				' Strength class from fy against 65, 90 and 175, each scaled by E_F; for example,
				' fy 80 * E_F gives class 1 and anything above 175 * E_F gives class 3. The steel
				' cost is then multiplied by kNTOKips, which is 1000 in both unit systems.
				If MyI.UnitSystem <> 1 Then E_F = (UnitConvert(0).E / UnitConvert(MyI.UnitSystem - 1).E)		' ===>  E_F represents the conversion factor. 
				If fy <= 65 * E_F Then MatIndex = 0
				If fy > 65 * E_F And fy <= 90 * E_F Then MatIndex = 1
				If fy > 90 * E_F And fy <= 175 * E_F Then MatIndex = 2
				If fy > 175 * E_F Then MatIndex = 3
				CMat = C.C_TB.Strand_MAT(MatIndex)
				SteelCost += CMat * Vsteel
				STC.Ctb_MAT_Steel += SteelCost * kNTOKips
				STC.Ctb_MAT_Grout += VGROUT * C.C_TB.grout_MAT
				STC.Ctb_INST_Grout += VGROUT * C.C_TB.grout_INST
				If C.C_TB.Use_Header Then STC.Ctb_MAT_Header += (NHEADER * C.C_TB.Header)
			End If
		End Sub
#End Region
		''' <summary>
		''' Lowers N1 or N2 by one when a node with a lower index was deleted. For wale connections,
		''' the shift happens only when the wale's IsVar1 matches IsVAR, and the test compares the
		''' wale's own N1 or N2 with the deleted index.
		''' </summary>
		Sub ReadjustForDeletedNode(ByRef NodeDelIndx1 As Int32, ByRef IsVAR As Boolean, ByRef WL3 As List(Of WaleSegment))
			If UseWale1() Then
				If WL3(WS_Index1).IsVar1 = IsVAR Then
					If WL3(WS_Index1).N1 > NodeDelIndx1 Then N1 -= 1
				End If
			Else
				If Me.N1 > NodeDelIndx1 Then N1 -= 1
			End If
			If UseWale2() Then
				If WL3(WS_Index2).IsVar1 = IsVAR Then
					If WL3(WS_Index2).N2 > NodeDelIndx1 Then N2 -= 1
				End If
			Else
				If Me.N2 > NodeDelIndx1 Then N2 -= 1
			End If
		End Sub
		''' <summary>
		''' Applies the adjustment to every anchor in A3; a Nothing list is ignored.
		''' </summary>
		Sub ReadjustForDeletedNode(ByRef NodeDelIndx1 As Int32, ByRef IsVAR As Boolean, ByRef WL3 As List(Of WaleSegment), ByRef A3 As List(Of Anchor3D))
			If A3 Is Nothing Then Exit Sub
			For i = 0 To A3.Count - 1
				A3(i).ReadjustForDeletedNode(NodeDelIndx1, IsVAR, WL3)
			Next
		End Sub
		''' <summary>
		''' Copies the wale's activation flags into IsActive through Array_Copy.
		''' </summary>
		Sub ResetActivationsFromWaler(ByRef WP As WaleSegment)
			Array_Copy(WP.IsActive, Me.IsActive, -1)
		End Sub
		''' <summary>
		''' Rebuilds IsActive with stages Nact to nST True and earlier stages False; an Nact above
		''' nST leaves every stage False. For example, nST 4 and Nact 2 give F, F, T, T, T.
		''' </summary>
		Sub ResetActivations(ByRef nST As Int32, ByRef Nact As Int32)
			ReDim Me.IsActive(nST)
			If Nact > nST Then Exit Sub
			For i = Nact To nST
				Me.IsActive(i) = True
			Next
		End Sub
		''' <summary>
		''' Clamps the stage like GetActiveState, but needs IsActive to be allocated.
		''' </summary>
		Function ReturnIsActive(ByRef MyN As Int32) As Boolean
			Dim N As Int32 = Math.Min(Me.IsActive.GetUpperBound(0), MyN)
			Return Me.IsActive(N)
		End Function
		''' <summary>
		''' Indices of the active stages. When ExtendToNstages is non-zero and the last stored stage
		''' is active, stages up to Nstages are added. For example, {F, T, T} with Nstages 5 gives 1
		''' to 5.
		''' </summary>
		Function ReturnListOfActiveStages(Optional ByVal ExtendToNstages As Int32 = 0, Optional ByVal Nstages As Int32 = 0) As List(Of Int32)
			Dim v As New List(Of Int32)
			For i = 0 To Me.IsActive.GetUpperBound(0)
				If Me.IsActive(i) Then v.Add(i)
			Next
			If ExtendToNstages <> 0 Then
				Dim LastADDedStage As Int32 = Me.IsActive.GetUpperBound(0)
				If Me.IsActive(LastADDedStage) Then
					If Nstages > LastADDedStage Then
						For k = LastADDedStage + 1 To Nstages
							v.Add(k)
						Next
					End If
				End If
			End If
			Return v
		End Function

		''' <summary>
		''' Load this anchor takes from bracing line BL3 in stage MyN. X_START.X is the station
		''' along the line, and stations outside 0 to the line length return 0. The tributary span
		''' runs from the midpoint with the previous brace (or 0) to the midpoint with the next
		''' brace (or the full length). The integrated load is divided by |cos(inclination) *
		''' cos(plan deviation from the line normal)|.
		''' </summary>
		Function AnchorsLoadOnBracingLine(ByRef MyN As Int32, ByRef A3 As List(Of Anchor3D), ByRef BL3 As BracingLine3D, ByRef NN As List(Of NODE), ByRef WP As List(Of WallPerimeter), ByRef WS As List(Of WaleSegment), ByRef S3 As List(Of MOD_Struts3D.Strut3DD), ByRef DS() As DesignSection, ByRef P3 As Project3D_Deep) As Double
			Dim FM_SPLIT As Double
			Dim PREV_GAP As Double
			Dim NEXT_GAP As Double
			Dim BRACED_LL As Double = BL3.PT(BL3.PT.Count - 1).X - BL3.PT(0).X
			Dim LMID As Double = BL3.PT(0).X
			If Me.X_START.X > BRACED_LL Then Return 0#
			If Me.X_START.X < 0 Then Return 0#
			Dim LS_TEMP As Double = Me.X_START.X + LMID
			Dim Has_Prev_Brace As Boolean = Project3D_Utilities.BracingLineUtilities.BraceLineFindPreviousBracedPositionOnLine(MyN, ConnectBracingLineTagStart, Me.X_START.X, WS, A3, S3, PREV_GAP, LMID, False)
			Dim START_GAP As Double
			If Has_Prev_Brace Then START_GAP = 0.5 * (PREV_GAP + Me.X_START.X) Else START_GAP = 0
			Dim Has_Next_Brace As Boolean = Project3D_Utilities.BracingLineUtilities.BraceLineFindNextBracedPositionOnLine(MyN, ConnectBracingLineTagStart, BRACED_LL, Me.X_START.X, WS, A3, S3, NEXT_GAP, False)
			Dim END_GAP As Double
			If Has_Next_Brace Then END_GAP = 0.5 * (NEXT_GAP + Me.X_START.X) Else END_GAP = BRACED_LL
			FM_SPLIT = BL3.IntegrateLoad(DS, MyN, START_GAP, END_GAP)
			Dim myThetaAnchor As Double = RAD(angleZ)
			Dim myThetaBL As Double = BL3.AngleFromX(0)
			Dim Mynodes = Me.GetStartEndNodes(DS, NN, 0, WS, WP, True, P3)
			Dim TH1 As Double = FindAnglefromX(Mynodes(2), Mynodes(0))
			Dim DThetaRad As Double = myThetaBL + RAD(90) - TH1
			' For example, a tributary load of 100 with angleZ 30 and the anchor along the line
			' normal gives 100 / 0.866 = 115.5.
			FM_SPLIT *= 1.0# / Math.Abs(Math.Cos(myThetaAnchor) * Math.Cos(DThetaRad))
			Return FM_SPLIT
		End Function
		''' <summary>
		''' Start elevation from the full geometry; GetStartEndNodes must return at least one node.
		''' </summary>
		Function GetStartElev(ByRef DS() As DesignSection, ByRef NN As List(Of NODE), ByRef iOFF As Int32, ByRef WS As List(Of WaleSegment), ByRef WP As List(Of WallPerimeter), ByRef OptionSetAllNodes As Boolean, ByRef P3 As Project3D_Deep) As Double
			Dim Zout As List(Of NODE) = GetStartEndNodes(DS, NN, iOFF, WS, WP, OptionSetAllNodes, P3)
			Return Zout(0).Z
		End Function

		''' <summary>
		''' With the timeline display off, an anchor that is not UserActive and starts on a wale
		''' follows the design-section support's activation when the wale is not UserActive and has
		''' a support index, and the wale's own activation otherwise. All other anchors use their
		''' own IsActive. Stages past the stored range reuse the last entry. With the timeline on,
		''' TimeLineActiveState &gt; 0 means active. Any exception returns False.
		''' </summary>
		Public Function SupportIsActive(ByVal MyN As Int32, ByRef WP As List(Of WallPerimeter), ByRef WL As List(Of WaleSegment), ByRef DS() As DesignSection) As Boolean
			Dim B As Boolean = False
			Dim SegIndex, DSINDEX, Stg As Int32
			Try
				If Project3D_Deep.Show_Anchors3D_TimeLine = False Then
					If Me.UserActive = False And Me.UseWale1 Then
						If DS IsNot Nothing Then
							DSINDEX = WP(WL(WS_Index1).WP_Index).DS_Index
							SegIndex = WL(WS_Index1).SP_Index
							If WL(WS_Index1).UserActive = False And SegIndex >= 0 Then
								Stg = Math.Min(MyN, DS(DSINDEX).Supports(SegIndex).IsActive.GetUpperBound(0))
								B = DS(DSINDEX).Supports(SegIndex).IsActive(Stg)
							Else
								Stg = Math.Min(MyN, WL(WS_Index1).IsActive.GetUpperBound(0))
								B = WL(WS_Index1).IsActive(Stg)
							End If
							GoTo 10
						End If
						Stg = Math.Min(MyN, IsActive.GetUpperBound(0))
						B = IsActive(Stg)
					Else
						Stg = Math.Min(MyN, IsActive.GetUpperBound(0))
						B = IsActive(Stg)
					End If
				Else
					If Me.TimeLineActiveState > 0 Then
						Return True
					Else
						Return False
					End If
				End If
			Catch ex As Exception
			End Try
10:		Return B
		End Function

		''' <summary>
		''' Exact, case-sensitive match; returns the first hit or Nothing.
		''' </summary>
		Public Shared Function ReturnFromTag(ByRef ST3 As List(Of Anchor3D), ByRef ValTag As String) As Anchor3D
			For Each N In ST3
				If N.Tag = ValTag Then Return N
			Next
			Return Nothing
		End Function
		Shared Function ReturnIndexFromTag(ByRef ST3 As List(Of Anchor3D), ByRef ValTag As String) As Int32
			Dim i As Int32 = -1
			For Each N In ST3
				i += 1
				If N.Tag = ValTag Then Return i
			Next
			Return -1
		End Function
		Shared Function ReturnFromName(ByRef ST3 As List(Of Anchor3D), ByRef ValName As String) As Anchor3D
			For Each N In ST3
				If N.Name = ValName Then Return N
			Next
			Return Nothing
		End Function

		''' <summary>
		''' Bounds are inclusive and apply to the stored X_START.Z, which holds the last refreshed
		''' elevation rather than recomputed geometry.
		''' </summary>
		Shared Function ReturnListWithinElevationLimits(ByRef ST3 As List(Of Anchor3D), ByRef MaxEL As Double, ByRef MinEL As Double) As List(Of Anchor3D)
			Dim V As New List(Of Anchor3D)
			For i = 0 To ST3.Count - 1
				If ST3(i).X_START.Z >= MinEL And ST3(i).X_START.Z <= MaxEL Then V.Add(ST3(i))
			Next
			Return V
		End Function

		''' <summary>
		''' EA of the free steel: Afree times the rebar material's E, times ConvFY. TB_Index is
		''' capped at the last tieback, and the result is returned boxed as Object.
		''' </summary>
		Function GetEA(ByRef Tiebacks() As Tieback, ByRef RebarSteel() As StructuralMaterial, ByRef MyI As ProjectInformation) As Object
			Dim A, EA As Double
			Dim TB_Index2 As Int32 = Math.Min(TB_Index, Tiebacks.GetUpperBound(0))
			Dim B = Tiebacks(TB_Index2).Afree
			Dim matIndex = Tiebacks(TB_Index2).RebarMatIndex
			Dim E1 = RebarSteel(matIndex).E
			Dim A1 = Tiebacks(TB_Index2).Afree
			EA = (A1 * E1) * MyI.ConvFY
			Return EA
		End Function

		''' <summary>
		''' Walks backwards so RemoveAt does not skip entries. Only bracing-line anchors are
		''' checked, and those whose line is gone are removed. A wall-item link is dropped when the
		''' item cannot be found, and its tag is also cleared when its segment is unknown.
		''' </summary>
		Shared Sub RemoveAnchorsThatAreNotAttached(ByRef L As List(Of Anchor3D), ByRef P3 As Project3D_Deep)
			If L Is Nothing Then Exit Sub
			If L.Count = 0 Then Exit Sub
			For i1 = L.Count - 1 To 0 Step -1
				If L(i1).ConnectToBracingLineStart Then
					Dim B1 = L(i1).GetBracingLineByTag(L(i1).ConnectBracingLineTagStart, P3.WallPerimeters)
					If B1 Is Nothing Then
						L.RemoveAt(i1)
					Else
						If L(i1).AttachToWallItem Then
							Dim wpi, segi, ssi As Int32
							wpi = Project3D_Utilities.BracingLineUtilities.GetWallPerimeterAndSegByTag(L(i1).AttachToWallItemTag, segi, P3.WallPerimeters, ssi)
							If wpi >= 0 And segi >= 0 Then
								Dim WI As DeepExLink.WallItemDx = P3.GetWallItemByTag(L(i1).AttachToWallItemTag, wpi, segi)
								If WI Is Nothing Then
									L(i1).AttachToWallItem = False
								End If
							Else
								L(i1).AttachToWallItem = False
								L(i1).AttachToWallItemTag = ""
							End If
						End If
						Dim nodes = L(i1).GetStartEndNodes(P3.DesignSections, P3.NODES, 0, P3.WaleSegments, P3.WallPerimeters, True, P3)
						If nodes Is Nothing Then L.RemoveAt(i1)
					End If
				End If
			Next
		End Sub
		''' <summary>
		''' Tests the stored X_START.Z, not recomputed geometry.
		''' </summary>
		Function IsWithinElevation(ByRef Zlowest As Double, ByRef DZ As Double) As Boolean
			Return VAL_IsWithinTolerance(Me.X_START.Z, Zlowest, DZ)
		End Function
		''' <summary>
		''' Anchors of the given start type (only bracing lines are handled) that are active at MyN,
		''' attached to a bracing line of WSEG, and whose start projects onto NodeS-NodeF. With
		''' OnlyUniqueElevations, ELS is shared with the caller and gains each new start Z;
		''' elevations are compared exactly.
		''' </summary>
		Shared Function ReturnListMatchingOnWallSegment(ByRef L As List(Of Anchor3D), ByRef CONNECTION_TYPE_TO_MATCH As Int32, ByRef TAG_TO_MATCH As String, ByRef MyN As Int32, ByRef WSEG As WallSegment, ByRef NodeS As NODE, ByRef NodeF As NODE, ByRef P3 As Project3D_Deep, ByVal OnlyUniqueElevations As Boolean, ByRef ELS As List(Of Double)) As List(Of Anchor3D)
			Dim v As New List(Of Anchor3D)
			Dim CX As Int32
			For Each a In L
				If a.ConnectedAtStartType = CONNECTION_TYPE_TO_MATCH Then
					If a.ReturnIsActive(MyN) Then
						Select Case CONNECTION_TYPE_TO_MATCH
							Case ConnectionType_BracingLine
								For Each BL In WSEG.BracingLines
									If a.ConnectBracingLineTagStart = BL.Tag Then
										Dim N As New NODE(False)
										Dim AnchorNodes = a.GetStartEndNodes(P3.DesignSections, P3.NODES, 0, P3.WaleSegments, P3.WallPerimeters, False, P3)
										If FindProjectionPointToLineSegment(NodeS, NodeF, AnchorNodes(0), N) = True Then
											If OnlyUniqueElevations Then
												If ELS.Contains(AnchorNodes(0).Z) = False Then
													v.Add(a)
													ELS.Add(AnchorNodes(0).Z)
												End If
											Else
												v.Add(a)
											End If
										End If
									End If
								Next
						End Select
					End If
				End If
			Next
			Return v
		End Function
		Sub GetTiebackEAgroutFEM3D(ByRef A As Double, ByRef E As Double, ByRef I As Double)

			Dim TB = Project3D.Tiebacks(TB_Index)

			Dim N_Efree As Double = TB.Efree / Project3D.Concrete(TB.ConcMatIndex).E
			A = (Math.PI * ((TB.Dfix ^ 2)) / 4 - TB.Afree + N_Efree * TB.Afree) * (Project3D.GeneralInfo.ConvDX ^ 2)
			If Project3D.GeneralInfo.UnitSystem = 1 Or Project3D.GeneralInfo.UnitD = Project3D.GeneralInfo.UnitMM Then
				E = Project3D.Concrete(TB.ConcMatIndex).E / (Project3D.GeneralInfo.ConvDX ^ 2)
			Else
				E = Project3D.Concrete(TB.ConcMatIndex).E * Project3D.GeneralInfo.ConvE 'psf
			End If
			I = Math.PI * ((TB.Dfix * Project3D.GeneralInfo.ConvDX) ^ 4) / 64
		End Sub

		''' <summary>
		''' Free steel: Afree scaled by ConvDX^2, with the rebar modulus converted the same way as
		''' in the grout routine.
		''' </summary>
		Sub GetTiebackEAFEM3D(ByRef A As Double, ByRef E As Double)

			Dim TB = Project3D.Tiebacks(TB_Index)

			A = TB.Afree * (Project3D.GeneralInfo.ConvDX ^ 2)
			Dim Mi As Int32 = TB.RebarMatIndex
			If Project3D.GeneralInfo.UnitSystem = 1 Or Project3D.GeneralInfo.UnitD = Project3D.GeneralInfo.UnitMM Then
				E = Project3D.RebarSteel(Mi).E / (Project3D.GeneralInfo.ConvDX ^ 2)
			Else
				E = Project3D.RebarSteel(Mi).E * Project3D.GeneralInfo.ConvE 'psf
			End If
		End Sub
		''' <summary>
		''' Start tag for the FEM model. For bracing lines on segments with FEM_MODEL_APPROACH 1, it
		''' returns a pile tag "WP_i_SEG_j_PILE_k" built from the wall-item index, or from the
		''' wall-item top position that matches the anchor start in plan. For example, perimeter 0,
		''' segment 3 and item 5 give "WP_0_SEG_3_PILE_5". Otherwise it falls back to the segment
		''' tag or the bracing-line tag. Node starts return "".
		''' </summary>
		Function getStartTagFEM(ByRef getWallSegmentWherePossible As Boolean, ByRef P3 As Project3D_Deep) As String
			Select Case ConnectedAtStartType
				Case ConnectionType_NOT_DEFINED : Return ""
				Case ConnectionType_Wale : Return StartWalerTag
				Case ConnectionType_NODE : Return ""
				Case ConnectionType_BracingLine
					If getWallSegmentWherePossible Then
						Dim WPI, WSI As Int32
						Dim WS = GetWallSegmentWhereBracingLineBelongs(Me.ConnectBracingLineTagStart, Project3D.WallPerimeters, WPI, WSI)
						If WS IsNot Nothing Then
							If WS.FEM_MODEL_APPROACH = 1 Then
								If Me.AttachToWallItem Then
									Dim DD = P3.GetSegmentDxByTag(WS.Tag)
									If DD IsNot Nothing Then
										Dim sgi As Int32 = -1
										Dim Wi As DeepExLink.WallItemDx = P3.GetWallItemDXByTag(Me.AttachToWallItemTag, WS, P3, sgi)
										If Wi IsNot Nothing Then
											Dim PileTag = "WP_" & WPI & "_SEG_" & WSI & "_PILE_" & sgi
											Return PileTag
										End If
									End If
								Else
									Dim NN0 = WS.GetWallItemPositionTop(P3, False, False)
									If NN0 IsNot Nothing Then
										Dim NN = GetStartEndNodes(P3.DesignSections, P3.NODES, 0, P3.WaleSegments, P3.WallPerimeters, True, P3)
										Dim NNi = NN(0).FindMatchingPlanNodeIndex(NN0)
										If NNi >= 0 Then
											Dim PileTag = "WP_" & WPI & "_SEG_" & WSI & "_PILE_" & NNi
											Return PileTag
										End If
									End If
								End If
							End If
							Return WS.Tag
						End If
						Return ""
					End If
					' Without the segment request, the pile tag is still tried for attached wall
					' items, then the bracing line's own tag is returned.
					Dim br As BracingLine3D = GetBracingLineByTag(Me.ConnectBracingLineTagStart, Project3D.WallPerimeters)
					If br IsNot Nothing Then
						Dim fi As Int32, se As Int32
						Dim WS = GetWallSegmentWhereBracingLineBelongs(Me.ConnectBracingLineTagStart, Project3D.WallPerimeters, fi, se)
						If WS IsNot Nothing Then
							If WS.FEM_MODEL_APPROACH = 1 Then
								If Me.AttachToWallItem Then
									Dim DD = P3.GetSegmentDxByTag(WS.Tag)
									If DD IsNot Nothing Then
										Dim sgi As Int32 = -1
										Dim Wi As DeepExLink.WallItemDx = P3.GetWallItemDXByTag(Me.AttachToWallItemTag, WS, P3, sgi)
										If Wi IsNot Nothing Then
											Dim PileTag = "WP_" & fi & "_SEG_" & se & "_PILE_" & sgi
											Return PileTag
										End If
									End If
								End If
							End If
						End If
						Return br.Tag
					End If
					Return ""
				Case ConnectionType_Tunnel
					Return Me.TUNNELTAG
				Case ConnectionType_SLAB3D
					Return Me.StartConnectionItemTag
				Case Else : Return ""
			End Select
		End Function
		''' <summary>
		''' End-side counterpart. A node end returns "", and by default the owning segment's tag is
		''' requested.
		''' </summary>
		Function getEndTagFEM(Optional ByRef getWallSegmentWherePossible As Boolean = True) As String
			Select Case ConnectedAtEndType
				Case ConnectionType_NOT_DEFINED : Return ""
				Case ConnectionType_Wale : Return EndWalerTag
				Case ConnectionType_NODE : Return ""
				Case ConnectionType_BracingLine
					If getWallSegmentWherePossible Then
						Dim WS = GetWallSegmentWhereBracingLineBelongs(Me.ConnectBracingLineTagEND, Project3D.WallPerimeters)
						If WS IsNot Nothing Then Return WS.Tag
						Return ""
					End If
					Dim br As BracingLine3D = GetBracingLineByTag(Me.ConnectBracingLineTagEND, Project3D.WallPerimeters)
					If br IsNot Nothing Then Return br.Tag
					Return ""
				Case Else : Return ""
			End Select
		End Function
		''' <summary>
		''' Only free-ended anchors change, and horizontal ones (start and end at equal Z to 3
		''' decimals) are skipped. A vertical anchor gets Lfree = start Z - EL when EL is lower; for
		''' example, 100 and 88 give 12. An inclined anchor takes the 3D distance to the point at EL
		''' on its axis, rounded to 4 decimals. The geometry is rebuilt afterwards, which refreshes
		''' DrawNodes.
		''' </summary>
		Sub ExtendFreeLengthToElevation(ByRef EL As Double, ByRef P3 As Project3D_Deep)
			If Me.ConnectedAtEndType > ConnectionType_NOT_DEFINED Then Exit Sub
			Dim nodes = Me.GetStartEndNodes(P3.DesignSections, P3.NODES, 0, P3.WaleSegments, P3.WallPerimeters, False, P3)
			If nodes Is Nothing Then Exit Sub
			If nodes.Count <= 1 Then Exit Sub
			If Math.Round(nodes(0).Z, 3) = Math.Round(nodes(1).Z, 3) Then Exit Sub
			Dim MyNODE As NODE
			If NodesMatchPlan(nodes(0), nodes(1), True) Then
				If EL < nodes(0).Z Then
					Me.Lfree = nodes(0).Z - EL
					nodes = Me.GetStartEndNodes(P3.DesignSections, P3.NODES, 0, P3.WaleSegments, P3.WallPerimeters, True, P3)
				End If
			Else
				MyNODE = FindNodeAtElevationForLine(nodes(0), nodes(1), EL)
				Me.Lfree = Math.Round(Node_Distance(nodes(0), MyNODE), 4)
				nodes = Me.GetStartEndNodes(P3.DesignSections, P3.NODES, 0, P3.WaleSegments, P3.WallPerimeters, True, P3)
			End If
		End Sub
		''' <summary>
		''' Removes wale-start anchors whose wale index is negative, iterating backwards so removals
		''' do not shift items not yet visited.
		''' </summary>
		Shared Sub RemoveDisconnectedAnchors(ByRef L As List(Of Anchor3D))
			If L Is Nothing Then Exit Sub
			For i = L.Count - 1 To 0 Step -1
				If L(i).ConnectedAtStartType = ConnectionType_Wale Then
					If L(i).WS_Index1 < 0 Then
						L.RemoveAt(i)
					End If
				End If
			Next
		End Sub
	End Class
End Module
End Namespace
