' Keeps the steel connections between struts and walers in step with the model. Instance methods
' rotate and shift a connection's stiffener and weld geometry, drop struts welds that repeat a
' side, and resize stiffener plates from the waler's steel section. The generator first deletes
' connections whose strut or waler tag no longer resolves to a waler, then creates or updates one
' connection per strut end. It also adds waler-to-waler connections. Every step edits
' P3.SteelConnections in place, and existing entries are reused by matching strut tag and waler
' tag.
Imports ZedGraph
Imports Sys = Microsoft.VisualBasic.Conversion
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Bson
Imports Clipper2Lib
Imports System.Drawing.Drawing2D

Namespace DEEPEX2014
Partial Module MOD_SteelConnectionInstance
#Region "Generate Connection Geometry"
    Partial Public Class SteelConnectionInstance
        ''' <summary>
        ''' Each point is rotated about NREF by THETArad first and only then shifted by DX, DY, so
        ''' the rotation centre is NREF in the unshifted frame. Stiffener end nodes N1, N2 and every
        ''' path point get the same transform as the strut, connector and base-plate weld paths.
        ''' </summary>
        Public Sub TransposeAndRotate(ByRef DX As Double, ByRef DY As Double, ByRef NREF As NODE, ByRef THETArad As Double)
            For Each S As SteelStiffener In Stiffeners
                Rotate_Coordinates(S.N1.X, S.N1.Y, NREF.X, NREF.Y, THETArad)
                Rotate_Coordinates(S.N2.X, S.N2.Y, NREF.X, NREF.Y, THETArad)
                S.N1.X += DX : S.N1.Y += DY
                S.N2.X += DX : S.N2.Y += DY
                For Each pt In S.Path
                    Rotate_Coordinates(pt.X, pt.Y, NREF.X, NREF.Y, THETArad)
                    pt.X += DX : pt.Y += DY
                Next
            Next
            For Each W As Weld In StrutWelds
                For Each pt In W.Path
                    Rotate_Coordinates(pt.X, pt.Y, NREF.X, NREF.Y, THETArad)
                    pt.X += DX : pt.Y += DY
                Next
            Next
            For Each W As Weld In ConnectorWelds
                For Each pt In W.Path
                    Rotate_Coordinates(pt.X, pt.Y, NREF.X, NREF.Y, THETArad)
                    pt.X += DX : pt.Y += DY
                Next
            Next
            For Each W As Weld In BasePlateWelds
                For Each pt In W.Path
                    Rotate_Coordinates(pt.X, pt.Y, NREF.X, NREF.Y, THETArad)
                    pt.X += DX : pt.Y += DY
                Next
            Next
        End Sub
        ''' <summary>
        ''' Keeps only the first strut weld for each SideIndex. The inner loop walks j backwards so
        ''' RemoveAt does not shift entries it has yet to visit. After a removal the outer For is
        ''' left and restarted at passCnt = i + 1, because its upper bound was fixed from the old
        ''' Count. Example: SideIndex [1,2,1,2] becomes [1,2,2] with passCnt 1, then [1,2] with
        ''' passCnt 2, then a pass finds nothing and the loop ends.
        ''' </summary>
        Public Sub RemoveDuplicateWelds()
            If Me.StrutWelds.Count > 1 Then
                Dim passCnt = 0
                Do
                    Dim FoundDuplicate = False
                    For i = passCnt To Me.StrutWelds.Count - 2
                        FoundDuplicate = False
                        For j = Me.StrutWelds.Count - 1 To i + 1 Step -1
                            If Me.StrutWelds(i).SideIndex = Me.StrutWelds(j).SideIndex Then
                                Me.StrutWelds.RemoveAt(j)
                                FoundDuplicate = True
                            End If
                        Next
                        If FoundDuplicate Then
                            passCnt = i + 1 : Exit For
                        End If
                    Next
                    If Not FoundDuplicate Then Exit Do
                Loop
            End If
        End Sub
        ''' <summary>
        ''' Sizes only apply when the connection's waler is a WALER with a STEEL section. Any
        ''' exception, such as no segment matching WALER_TAG, is swallowed and leaves the stiffeners
        ''' as they were.
        ''' </summary>
        Public Sub ResetPlateSizes(ByRef P3 As Project3D_Deep)
            Try
                Dim WS As WaleSegment = WaleSegment.ReturnFromTag(P3.WaleSegments, WALER_TAG)
                If WS.WalerSectionType = eWalerType.WALER Then
                    Dim WL As WaleSection = P3.WaleSections(WS.WL_Index)
                    If WL.Type = eSectionType.STEEL Then
                        ' Clear web height between the flanges. Example: D = 0.5 and tf = 0.02
                        ' give 0.46.
                        Dim BPH As Double = WL.BM.D - (2.0# * WL.BM.tf)
                        ' Flange outstand on both sides of the web. Example: bf = 0.3 and tw =
                        ' 0.01 give 0.29, halved to 0.145 for an unsymmetrical I.
                        Dim BPW As Double = WL.BM.bf - WL.BM.tw
                        If WL.BM.Type = BDtype.UNSYMMETRICAL_I Then BPW /= 2.0#
                        For Each ST In Me.Stiffeners
                            ST.Width = BPH : ST.Height = BPW
                        Next
                    End If
                End If
            Catch ex As Exception

            End Try
        End Sub
    End Class
    Partial Public Class SteelConnectionGenerator
        ''' <summary>
        ''' Stale connections are removed before regeneration so ReturnMatch cannot reuse an entry
        ''' whose strut or waler is gone. Waler-to-waler connections are set last.
        ''' </summary>
        Public Shared Sub RegenAll(OptRegenWelds As Boolean, ByRef P3 As Project3D_Deep)
            RemoveNonMatchingConnections(P3.SteelConnections, P3.WaleSegments, P3.Struts3D)
            SetForAllStruts(P3.SteelConnections, P3.WaleSegments, P3.Struts3D, P3.WallPerimeters, Project3D.GeneralInfo, P3.NODES, P3.NODES_VAR, OptRegenWelds, P3)
            SetWalerToWalerConnections(P3.SteelConnections, P3)
        End Sub
        ''' <summary>
        ''' HasChanged is read by index in parallel with P3.Struts3D, so entry i must describe strut
        ''' i. Unlike RegenAll, this does not touch waler-to-waler connections.
        ''' </summary>
        Public Shared Sub RegenOnlyChangedStrutConnections(OptRegenWelds As Boolean, ByRef P3 As Project3D_Deep, ByRef HasChanged As List(Of Boolean))
            RemoveNonMatchingConnections(P3.SteelConnections, P3.WaleSegments, P3.Struts3D)
            Dim ChangedStrutsOnly As New List(Of Strut3DD)
            For i = 0 To HasChanged.Count - 1
                If HasChanged(i) Then
                    ChangedStrutsOnly.Add(P3.Struts3D(i))
                End If
            Next
            If ChangedStrutsOnly.Count > 0 Then
                SetForAllStruts(P3.SteelConnections, P3.WaleSegments, ChangedStrutsOnly, P3.WallPerimeters, Project3D.GeneralInfo, P3.NODES, P3.NODES_VAR, OptRegenWelds, P3)
            End If
        End Sub
        Public Shared Sub RemoveNonMatchingConnections(ByRef CL As List(Of SteelConnectionInstance), ByRef WLS As List(Of WaleSegment), ByRef S3 As List(Of Strut3DD))
            ' An exception while checking one connection skips that connection and the pass goes on.
            Try
                If CL.Count = 0 Then Exit Sub
                ' Iterating from the end keeps RemoveAt from skipping the entry after each removed
                ' one.
                For i = CL.Count - 1 To 0 Step -1
                    Try
                    Dim CX As SteelConnectionInstance = CL(i)
                    Dim WL As WaleSegment
                    Select Case CX.STRUT_TAG_TYPE
                        ' For a STRUT connection, STRUT_TAG is looked up among the struts.
                        Case eDeepLoadingComboType.STRUT
                            Dim S As Strut3DD = Strut3DD.ReturnFromTag(S3, CX.STRUT_TAG)
                            WL = WaleSegment.ReturnFromTag(WLS, CX.WALER_TAG)
                            If S Is Nothing Or WL Is Nothing Then
                                CL.RemoveAt(i)
                                Continue For
                            Else
                                If WL.WalerSectionType <> eWalerType.WALER Then
                                    CL.RemoveAt(i)
                                    Continue For
                                End If
                            End If
                        ' For a WALE connection, STRUT_TAG names a second wale segment. Other tag
                        ' types are never removed here and only get their plate sizes reset.
                        Case eDeepLoadingComboType.WALE
                            Dim S As WaleSegment = WaleSegment.ReturnFromTag(WLS, CX.STRUT_TAG)
                            WL = WaleSegment.ReturnFromTag(WLS, CX.WALER_TAG)
                            If S Is Nothing Or WL Is Nothing Then
                                CL.RemoveAt(i)
                                Continue For
                            Else
                                If WL.WalerSectionType <> eWalerType.WALER Then
                                    CL.RemoveAt(i)
                                    Continue For
                                End If
                            End If
                    End Select
                    ' Only surviving connections reach this point. Their stiffeners are resized
                    ' from the current waler section in Project3D.
                    CX.ResetPlateSizes(Project3D)
                    Catch ex As Exception
                    End Try
                Next
            Catch ex As Exception

            End Try
        End Sub
        Public Shared Sub SetForAllStruts(ByRef CL As List(Of SteelConnectionInstance), ByRef WLS As List(Of WaleSegment), ByRef S3 As List(Of Strut3DD), ByRef WP As List(Of WallPerimeter), ByRef MyI As ProjectInformation, ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), OptRegenWelds As Boolean, ByRef P3 As Project3D_Deep)
            ' Both ends of every strut are processed, but the end routine only acts on struts that
            ' actually use a second waler.
            For Each S In S3
                SetStartStrutConnection(CL, WLS, S, WP, MyI, NN, NV, OptRegenWelds, P3)
                SetEndStrutConnection(CL, WLS, S, WP, MyI, NN, NV, OptRegenWelds, P3)
            Next
        End Sub
        Public Shared Sub SetStartStrutConnection(ByRef CL As List(Of SteelConnectionInstance), ByRef WLS As List(Of WaleSegment), ByRef S As Strut3DD, ByRef WP As List(Of WallPerimeter), ByRef MyI As ProjectInformation, ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), OptRegenWelds As Boolean, ByRef P3 As Project3D_Deep)
            ' WL1_Index is the waler at the strut's start.
            Dim WaleTag = WLS(S.WL1_Index).Tag
            Dim v = SteelConnectionInstance.ReturnMatch(CL, S.Tag, WaleTag)
            Dim OptAddToList As Boolean
            If v Is Nothing Then
                OptAddToList = True
                v = New SteelConnectionInstance(P3.GeneralInfo, True)
            End If
            ' The tags are set before the section check. If the waler is not a steel WALER, a
            ' newly created instance is simply dropped without being added to CL.
            v.STRUT_TAG = S.Tag
            v.WALER_TAG = WaleTag
            Dim WS = WLS(S.WL1_Index)
            If WS.WalerSectionType = eWalerType.WALER Then
                If P3.WaleSections(WS.WL_Index).Type = eSectionType.WOOD Then Exit Sub
            Else
                Exit Sub
            End If
            v.Z = WS.Z
            ' The geometry is built with the start-node flag True. A new instance is added to CL
            ' only after its geometry is set.
            SetFromWalerAndStrut(v, WS, S, WP, NN, NV, True, True, WLS, MyI, OptRegenWelds, P3)
            If OptAddToList Then CL.Add(v)
        End Sub
        Public Shared Sub SetEndStrutConnection(ByRef CL As List(Of SteelConnectionInstance), ByRef WLS As List(Of WaleSegment), ByRef S As Strut3DD, ByRef WP As List(Of WallPerimeter), ByRef MyI As ProjectInformation, ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), OptRegenWelds As Boolean, ByRef P3 As Project3D_Deep)
            ' Only GENERALTYPE 0 struts with UseWaleN2 get an end connection, built against the
            ' waler at WL2_Index.
            Select Case S.GENERALTYPE
                Case 0
                    If S.UseWaleN2 Then
                        Dim WaleTag = WLS(S.WL2_Index).Tag
                        Dim v = SteelConnectionInstance.ReturnMatch(CL, S.Tag, WaleTag)
                        Dim OptAddToList As Boolean
                        If v Is Nothing Then
                            OptAddToList = True
                            v = New SteelConnectionInstance(P3.GeneralInfo, True)
                        End If
                        Dim WS = WLS(S.WL2_Index)
                        If WS.WalerSectionType = eWalerType.WALER Then
                            If P3.WaleSections(WS.WL_Index).Type = eSectionType.WOOD Then Exit Sub
                        Else
                            Exit Sub
                        End If
                        ' Here the geometry is built before the tags and Z are assigned, and the
                        ' start-node flag is False.
                        SetFromWalerAndStrut(v, WS, S, WP, NN, NV, False, True, WLS, MyI, OptRegenWelds, P3)
                        v.STRUT_TAG = S.Tag
                        v.WALER_TAG = WaleTag
                        v.Z = WS.Z
                        If OptAddToList Then CL.Add(v)
                    End If
            End Select

        End Sub


        ''' <summary>
        ''' Rebuilds an existing connection from its stored WALER_TAG. It counts as the strut's end
        ''' only when the strut is GENERALTYPE 0, uses a second waler, and that waler's tag equals
        ''' WALER_TAG; otherwise it counts as the start. It passes False where the strut setters
        ''' pass True as the second flag.
        ''' </summary>
        Public Shared Sub SetFromWalerAndStrut(ByRef v As SteelConnectionInstance, ByRef S3 As Strut3DD, OptRegenWelds As Boolean, ByRef P3 As Project3D_Deep)
            Dim WA = WaleSegment.ReturnFromTag(P3.WaleSegments, v.WALER_TAG)
            Dim IsStartNode As Boolean = True
            If S3.GENERALTYPE = 0 Then If S3.UseWaleN2 Then If P3.WaleSegments(S3.WL2_Index).Tag = v.WALER_TAG Then IsStartNode = False
            SetFromWalerAndStrut(v, WA, S3, P3.WallPerimeters, P3.NODES, P3.NODES_VAR, IsStartNode, False, P3.WaleSegments, Project3D.GeneralInfo, OptRegenWelds, P3)
        End Sub
    End Class
#End Region
End Module
End Namespace
