' Stores and manages the surfaces of a staged 3D project: Surface3D keeps per-stage active flags
' and user elevations in parallel arrays, optional topo points, and a triangulated DTM used for
' elevation lookups. TopoStageCollection holds point sets tied to a stage and chooses which one
' applies at a given stage. Stage edits (add, insert, delete, adjust) must keep IsActive and Zuser
' the same length, because every lookup clamps a stage index to IsActive's or Zuser's upper bound.
' Surfaces persist two ways, a delimited text form whose field order is shared by ToString and
' StringToSurface3D, and XML read back by element name. Elevation queries try the DTM cached from
' SurfaceDtm first and fall back to the clamped per-stage Zuser value.
Imports System.Xml
Imports ValriLix
Imports ValriLix.Dtm
Imports System.Drawing.Drawing2D
Imports ValriLix.Entities
Imports DeepEx2014
Imports DeepExLink

Namespace DEEPEX2014
Public Module MOD_Surfaces3D

#Region "CLASS"
    ''' <summary>
    ''' One surface of the project. IsActive and Zuser are indexed by stage and resized together by
    ''' the stage methods; when a stage index runs past the stored arrays, lookups use the last
    ''' stored stage instead.
    ''' </summary>
    Public Class Surface3D
        Public Name As String
        Public UsePerimeter As Boolean
        ''' <summary>
        ''' Index into the project's perimeter list, used only when UsePerimeter is set;
        ''' Examine_Surface3D remaps it after the perimeter list is renumbered.
        ''' </summary>
        Public iPER As Integer
        Public PerimeterTag As String = ""
        Public ForceZ, ForceZfix, ForceZvar, ForceZper As Boolean
        ''' <summary>
        ''' Node indices, with Nothing meaning none; Copy, ToString and Examine_Surface3D all treat
        ''' a Nothing array as an upper bound of -1.
        ''' </summary>
        Public NFIX() As Integer
        ''' <summary>
        ''' Indices into the NODE_VAR list, kept the same way as NFIX but remapped against
        ''' iOriginalV.
        ''' </summary>
        Public NVAR() As Integer
        Public Z, Zper, Zfix, Zvar As Double 'Elevation of all fixed or variablenodes
        ''' <summary>
        ''' Holds one of the Type_ constants. Text files older than 20.19 rebuild it from two
        ''' boolean flags, and files from 20.2 on store it explicitly on a trailing line.
        ''' </summary>
        Public Type As Integer
        Public Const Type_Natural As Integer = 0
        Public Const Type_Excavation As Integer = 1
        Public Const Type_Water As Integer = 2
        Public Const Type_Topo As Integer = 3
        Public MyColor As Color
        ''' <summary>
        ''' Per-stage flag; when the array is Nothing, GetActiveState treats the surface as active
        ''' in every stage.
        ''' </summary>
        Public IsActive() As Boolean
        ''' <summary>
        ''' Per-stage elevation, used by GetElevationAtXY when the DTM gives no value, and scanned
        ''' by GetMinElevation.
        ''' </summary>
        Public Zuser() As Double
        Public UserZ As Boolean
        ''' <summary>
        ''' Raw survey points; SetSurfaceDTMwithoutGrid triangulates them into SurfaceDtm, and the
        ''' closest-point and box queries read them directly.
        ''' </summary>
        Public TopoPoints As TopoPointCollection
        Public UseWallOffset As Boolean
        Public WP_Index As Integer
        Public RefNode As New NODE(False)
        Public RefNodeSurvey As New NODE(False)
        Public RefAngle As Double
        Public StageTopo As New List(Of TopoStageCollection)
        ''' <summary>
        ''' The persisted, light form of the triangulation; GetDtm expands it into the full sDtm
        ''' that the elevation queries need.
        ''' </summary>
        Public SurfaceDtm As sDtmLite
        ''' <summary>
        ''' Full DTM built lazily from SurfaceDtm. GetDtm only checks whether the vertex count has
        ''' changed, so any code that edits vertices in place must set this to Nothing.
        ''' </summary>
        Private dtmCache As sDtm
        ''' <summary>
        ''' When the XML has no such element, ReadXML sets this to False for excavation surfaces and
        ''' True for all others.
        ''' </summary>
        Public AdjustDueToExcavations As Boolean = True
        Public ExcavationType As Integer = 0
        Public Const ExcavationType_GRADE As Integer = 0
        Public Const ExcavationType_CUT As Integer = 1
        Public Const ExcavationType_FILL As Integer = 2

        ''' <summary>
        ''' Clamps MyN to the last stored stage, so with IsActive(0..2) and MyN = 5 the result is
        ''' IsActive(2).
        ''' </summary>
        Public Function GetActiveState(ByRef MyN As Integer) As Boolean
            If IsActive Is Nothing Then Return True
            Dim MxN As Integer = IsActive.GetUpperBound(0)
            MxN = Math.Min(MyN, MxN)
            Return IsActive(MxN)
        End Function

        ''' <summary>
        ''' Scans stages 0 to nMAX and returns the first active one, or -1 if none is active. A
        ''' surface whose IsActive is Nothing returns 0.
        ''' </summary>
        Public Function GetFirstActiveStage(ByRef nMAX As Integer) As Integer
            For i As Integer = 0 To nMAX
                If GetActiveState(i) Then Return i
            Next
            Return -1
        End Function

        ''' <summary>
        ''' Finds the stage at which the surface switches off after first appearing. With flags
        ''' F,T,T,F,T and nMAX = 4, the first active stage is 1 and the result is 3. Inactive stages
        ''' before the first active one are not counted, and -1 means the surface never becomes
        ''' active or stays active through nMAX.
        ''' </summary>
        Public Function GetFirstDeactivatedStage(ByRef nMAX As Integer) As Integer
            Dim n1 As Integer = GetFirstActiveStage(nMAX)
            If n1 < 0 Then Return -1

            For i As Integer = n1 To nMAX
                If Not (GetActiveState(i)) Then Return i
            Next

            Return -1
        End Function

        ''' <summary>
        ''' Returns the full DTM, building it from SurfaceDtm on first use and rebuilding it
        ''' whenever the vertex count differs from the cached copy; if SurfaceDtm is Nothing, it
        ''' returns whatever is cached, possibly Nothing.
        ''' </summary>
        Public Function GetDtm() As sDtm
            If dtmCache Is Nothing Then
                If SurfaceDtm IsNot Nothing Then
                    Dim d As New sDtm
                    Try
                        d.importFromDTMlite(SurfaceDtm)
                    Catch ex As Exception
                        ' An import error is shown to the user and the new sDtm is still stored as
                        ' the cache.
                        MsgBox(ex.ToString, , "Import DTM generation error")
                    End Try
                    dtmCache = d
                End If
            Else
                If SurfaceDtm IsNot Nothing Then
                    ' A differing vertex count is the only sign of staleness checked here; an edit
                    ' that moves vertices without adding or removing any is not detected.
                    If dtmCache.vertexList.Count <> SurfaceDtm.vertexList.Count Then
                        Dim d As New sDtm
                        Try
                            d.importFromDTMlite(SurfaceDtm)
                        Catch ex As Exception
                            MsgBox(ex.ToString, , "Import DTM generation error")
                        End Try
                        dtmCache = d
                    End If
                End If
            End If

            Return dtmCache
        End Function

        ''' <summary>
        ''' Builds SurfaceDtm from the topo points; at least three points are needed to form a
        ''' triangle. GetDtm then rebuilds its cache only if the new vertex count differs from the
        ''' cached one.
        ''' </summary>
        Public Sub SetSurfaceDTMwithoutGrid()
            If TopoPoints Is Nothing Then Exit Sub
            If TopoPoints.Points.Count < 3 Then Exit Sub

            Dim d As New sDtm
            d.importFromTopoPoints(TopoPoints.Points)
            d.Triangulate()
            SurfaceDtm = d.generateDTMlite
        End Sub

        ''' <summary>
        ''' Grows IsActive and Zuser so their upper bound is nSTMAX, filling the new stages with the
        ''' last existing stage's values; for example, Zuser {10, 8} with nSTMAX = 3 becomes {10, 8,
        ''' 8, 8}. IsActive must not be Nothing, and an nSTMAX below the current bound truncates
        ''' both arrays.
        ''' </summary>
        Public Sub AddStage(ByRef nSTMAX As Integer)
            Dim nSt As Integer = IsActive.GetUpperBound(0)
            ReDim Preserve IsActive(nSTMAX)
            ReDim Preserve Zuser(nSTMAX)
            ' An upper bound of -1 means a zero-length array, as GenerateFromElevationList makes
            ' from an empty list; the new entries then keep their defaults, False and 0.
            If nSt < 0 Then Exit Sub
            For i As Integer = nSt + 1 To nSTMAX
                IsActive(i) = IsActive(nSt)
                Zuser(i) = Zuser(nSt)
            Next
        End Sub

        ''' <summary>
        ''' Applies AddStage to each surface in the list so all surfaces keep the same stage count;
        ''' a Nothing list is ignored.
        ''' </summary>
        Public Shared Sub AddStage(ByRef nSTMAX As Integer, ByRef L As List(Of Surface3D))
            If L Is Nothing Then Exit Sub
            For Each S3 As Surface3D In L
                S3.AddStage(nSTMAX)
            Next
        End Sub

        ''' <summary>
        ''' Removes one stage from both parallel arrays. A surface with a single stage (upper bound
        ''' 0) keeps it, and an index outside 0..upper bound is ignored.
        ''' </summary>
        Public Sub DeleteStage(ByRef MyN As Integer)
            Dim nSTMAX As Integer = IsActive.GetUpperBound(0)
            If nSTMAX = 0 Then Exit Sub
            If MyN < 0 Or MyN > nSTMAX Then Exit Sub
            Array_RemoveItem(IsActive, MyN)
            Array_RemoveItem(Zuser, MyN)
        End Sub

        ''' <summary>
        ''' Removes the same stage from each surface in the list; a Nothing list is ignored.
        ''' </summary>
        Public Shared Sub DeleteStage(ByRef MyN As Integer, ByRef L As List(Of Surface3D))
            If L Is Nothing Then Exit Sub
            For Each S3 As Surface3D In L
                S3.DeleteStage(MyN)
            Next
        End Sub

        ''' <summary>
        ''' Inserts a stage at MyN in each surface, after padding each one to nSTMAX; a Nothing list
        ''' is ignored.
        ''' </summary>
        Public Shared Sub InsertStage(ByRef MyN As Integer, ByRef nSTMAX As Integer, ByRef L As List(Of Surface3D))
            If L Is Nothing Then Exit Sub
            For Each S3 As Surface3D In L
                S3.InsertStage(MyN, nSTMAX)
            Next
        End Sub

        ''' <summary>
        ''' Pads the arrays to nSTMAX first so MyN indexes the full stage range, then inserts using
        ''' the current values at MyN, which are read before insertion and must exist.
        ''' </summary>
        Public Sub InsertStage(ByRef MyN As Integer, ByRef nSTMAX As Integer)
            Dim nSt0 As Integer = IsActive.GetUpperBound(0)
            If nSt0 < nSTMAX Then
                For i As Integer = nSt0 + 1 To nSTMAX
                    ' The first AddStage call already reaches nSTMAX, so later passes find the
                    ' arrays full and copy nothing.
                    AddStage(nSTMAX)
                Next
            End If

            Array_InsertPoint(IsActive, IsActive(MyN), MyN)
            Array_InsertPoint(Zuser, Zuser(MyN), MyN)
        End Sub

        ''' <summary>
        ''' Grows or trims the stage arrays to upper bound nSTMAX. Trimming deletes from the top
        ''' down, so lower stage indices stay put; for example, upper bound 5 with nSTMAX 3 deletes
        ''' stage 5 and then stage 4.
        ''' </summary>
        Public Sub AdjustStagesToNMAX(ByRef nSTMAX As Integer)
            Dim nSTOld As Integer = IsActive.GetUpperBound(0)
            If nSTOld < nSTMAX Then
                AddStage(nSTMAX)
            ElseIf nSTOld > nSTMAX Then
                For i As Integer = nSTOld To nSTMAX + 1 Step -1
                    DeleteStage(i)
                Next
            End If
        End Sub

        ''' <summary>
        ''' Returns a new natural surface and leaves Me unchanged. The new surface is active in
        ''' stages 0 through DS.GetNumberOfStages inclusive and tied to perimeter 0.
        ''' </summary>
        Public Function SetDefault_NaturalSurface(ByRef NN As List(Of NODE_VAR), ByRef DS As DesignSection) As Surface3D
            Dim nSTMAX As Integer
            Dim MySurface3D As New Surface3D
            MySurface3D.Name = "Natural Surface"
            MySurface3D.Type = Surface3D.Type_Natural
            MySurface3D.MyColor = Color.Tan
            MySurface3D.UsePerimeter = True
            MySurface3D.iPER = 0
            ReDim MySurface3D.IsActive(DS.GetNumberOfStages)
            ReDim MySurface3D.Zuser(DS.GetNumberOfStages)
            MySurface3D.UserZ = False
            For nSTMAX = 0 To DS.GetNumberOfStages
                MySurface3D.IsActive(nSTMAX) = True
                ' Takes each stage's elevation from the Y of the first left-hand surface point in
                ' staging 0, so DS must hold an S entry for every stage index.
                MySurface3D.Zuser(nSTMAX) = DS.Staging(0).S(nSTMAX).SurfaceL(0).Y
            Next
            SetDefault_NaturalSurface = MySurface3D
        End Function

        ''' <summary>
        ''' Returns a new excavation surface tied to perimeter iPER. A getSide of -1 takes
        ''' elevations from the left surface and 1 from the right; any other value leaves every
        ''' Zuser at 0. Node lists start empty.
        ''' </summary>
        Public Function SetDefault_ExcavationSurface(ByRef NV As List(Of NODE_VAR), ByRef DS As DesignSection, ByRef NN As List(Of NODE), ByRef PER As Perimeter3D, ByRef iPER As Integer, ByVal getSide As Integer) As Surface3D
            Dim nSTMAX As Integer
            Dim MySurface3D As New Surface3D
            MySurface3D.Name = "Excavation Surface"
            MySurface3D.MyColor = Color.Khaki
            MySurface3D.UsePerimeter = True
            MySurface3D.iPER = iPER
            ReDim MySurface3D.IsActive(DS.GetNumberOfStages())
            ReDim MySurface3D.Zuser(DS.GetNumberOfStages)
            MySurface3D.UserZ = True
            MySurface3D.Type = Surface3D.Type_Excavation
            For nSTMAX = 0 To DS.GetNumberOfStages()
                MySurface3D.IsActive(nSTMAX) = True
                If getSide = -1 Then
                    MySurface3D.Zuser(nSTMAX) = DS.Staging(0).S(nSTMAX).SurfaceL(0).Y
                ElseIf getSide = 1 Then
                    MySurface3D.Zuser(nSTMAX) = DS.Staging(0).S(nSTMAX).SurfaceR(0).Y
                End If
            Next

            Try
                MySurface3D.NFIX = Nothing
            Catch ex As Exception
            End Try
            Try
                MySurface3D.NVAR = Nothing
            Catch ex As Exception
            End Try

            SetDefault_ExcavationSurface = MySurface3D
        End Function

        ''' <summary>
        ''' Same stage setup as SetDefault_ExcavationSurface, but applied to Me; Name, UsePerimeter
        ''' and iPER are left as they are.
        ''' </summary>
        Public Sub SetDefault_ExcavationSurfaceOnly(ByRef DS As DesignSection, ByVal getSide As Integer)
            Dim nSTMAX As Integer
            MyColor = Color.Khaki
            ReDim IsActive(DS.GetNumberOfStages())
            ReDim Zuser(DS.GetNumberOfStages)
            UserZ = True
            Type = Surface3D.Type_Excavation
            For nSTMAX = 0 To DS.GetNumberOfStages()
                IsActive(nSTMAX) = True
                If getSide = -1 Then
                    Zuser(nSTMAX) = DS.Staging(0).S(nSTMAX).SurfaceL(0).Y
                ElseIf getSide = 1 Then
                    Zuser(nSTMAX) = DS.Staging(0).S(nSTMAX).SurfaceR(0).Y
                End If
            Next

            Try
                NFIX = Nothing
            Catch ex As Exception
            End Try
            Try
                NVAR = Nothing
            Catch ex As Exception
            End Try

        End Sub

        ''' <summary>
        ''' Returns the position of the first surface that uses a perimeter and points at perimeter
        ''' iPER, or -1 if none matches.
        ''' </summary>
        Public Shared Function ReturnSurfaceIndexMatchingPerimeterIndex(ByRef L As List(Of Surface3D), ByRef iPER As Integer) As Integer
            ReturnSurfaceIndexMatchingPerimeterIndex = -1
            For i As Integer = 0 To L.Count - 1
                If L(i).UsePerimeter And L(i).iPER = iPER Then
                    Return i
                End If
            Next
        End Function

        ''' <summary>
        ''' Copies S3D1 into a fresh instance assigned to S3D2 through ByRef, so any object the
        ''' caller passed as S3D2 is replaced, not filled. The DTM cache is not copied, so the copy
        ''' rebuilds it from its own SurfaceDtm when first queried.
        ''' </summary>
        Public Sub Copy(ByRef S3D1 As Surface3D, ByRef S3D2 As Surface3D)
            S3D2 = New Surface3D
            S3D2.Name = S3D1.Name
            S3D2.MyColor = S3D1.MyColor
            S3D2.ForceZ = S3D1.ForceZ
            S3D2.ForceZfix = S3D1.ForceZfix
            S3D2.ForceZper = S3D1.ForceZper
            S3D2.ForceZvar = S3D1.ForceZvar
            S3D2.iPER = S3D1.iPER
            S3D2.PerimeterTag = S3D1.PerimeterTag
            S3D2.Type = S3D1.Type
            S3D2.UsePerimeter = S3D1.UsePerimeter
            S3D2.UseWallOffset = S3D1.UseWallOffset
            S3D2.UserZ = S3D1.UserZ
            S3D2.Z = S3D1.Z
            S3D2.Zper = S3D1.Zper
            S3D2.Zfix = S3D1.Zfix
            S3D2.Zvar = S3D1.Zvar
            S3D2.AdjustDueToExcavations = S3D1.AdjustDueToExcavations
            S3D2.ExcavationType = S3D1.ExcavationType

            Dim MX, i As Integer
            ' GetUpperBound on a Nothing array throws, and the catch turns that into -1, so an
            ' absent NFIX copies as Nothing.
            Try
                MX = S3D1.NFIX.GetUpperBound(0)
            Catch ex As Exception
                MX = -1
            End Try
            If MX < 0 Then
                S3D2.NFIX = Nothing
            Else
                ReDim Preserve S3D2.NFIX(MX)
                For i = 0 To MX
                    S3D2.NFIX(i) = S3D1.NFIX(i)
                Next
            End If

            Try
                MX = S3D1.NVAR.GetUpperBound(0)
            Catch ex As Exception
                MX = -1
            End Try
            If MX < 0 Then
                S3D2.NVAR = Nothing
            Else
                ReDim Preserve S3D2.NVAR(MX)
                For i = 0 To MX
                    S3D2.NVAR(i) = S3D1.NVAR(i)
                Next
            End If

            Try
                MX = S3D1.IsActive.GetUpperBound(0)
            Catch ex As Exception
                MX = -1
            End Try
            ' A source with no stage flags still gives the copy a one-stage IsActive and Zuser.
            If MX < 0 Then
                ReDim S3D2.IsActive(0)
                ReDim S3D2.Zuser(0)
                If Not S3D1.Zuser Is Nothing Then Array_Copy(S3D1.Zuser, S3D2.Zuser)
            Else
                ReDim Preserve S3D2.IsActive(MX)
                ReDim Preserve S3D2.Zuser(MX)
                ' The source's Zuser is resized to IsActive's length so the loop below can read
                ' one elevation per stage; this changes S3D1.
                ReDim Preserve S3D1.Zuser(MX)
                For i = 0 To MX
                    S3D2.IsActive(i) = S3D1.IsActive(i)
                    S3D2.Zuser(i) = S3D1.Zuser(i)
                Next
            End If
            S3D2.UseWallOffset = S3D1.UseWallOffset
            S3D2.WP_Index = S3D1.WP_Index
            Copy_Node3D(S3D1.RefNode, S3D2.RefNode)
            Copy_Node3D(S3D1.RefNodeSurvey, S3D2.RefNodeSurvey)
            S3D2.RefAngle = S3D1.RefAngle
            ' Topo points and the DTM are cloned through serialization, so later edits to the
            ' copy's points do not reach the source.
            If Not S3D1.TopoPoints Is Nothing Then S3D2.TopoPoints = Utilities.XML.CloneThroughSerialization(S3D1.TopoPoints)
            If Not S3D1.SurfaceDtm Is Nothing Then S3D2.SurfaceDtm = Utilities.XML.CloneThroughSerialization(S3D1.SurfaceDtm)
            If Not S3D1.StageTopo Is Nothing Then
                For Each [sTop] As TopoStageCollection In S3D1.StageTopo
                    S3D2.StageTopo.Add([sTop].Clone())
                Next
            End If
        End Sub

        ''' <summary>
        ''' Removes the surface at position n; an out-of-range index or a Nothing list is swallowed
        ''' without effect.
        ''' </summary>
        Public Sub Delete_Surface3D(ByRef S3D As List(Of Surface3D), ByRef n As Integer)
            Try
                S3D.RemoveAt(n)
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' Deep-copies every surface; the newWP created here is replaced inside Copy by the
        ''' instance Copy creates.
        ''' </summary>
        Public Shared Function CloneList(ByRef L As List(Of Surface3D)) As List(Of Surface3D)
            Dim myList As New List(Of Surface3D)
            For Each wp As Surface3D In L
                Dim newWP As New Surface3D
                wp.Copy(wp, newWP)
                myList.Add(newWP)
            Next
            Return myList
        End Function

        ''' <summary>
        ''' Rewrites NFIX, NVAR and iPER after the node, variable-node and perimeter lists are
        ''' renumbered. Each iOriginal array holds, at each new position, the old index of the item
        ''' now stored there. For example, NFIX {4, 7} with iOriginal {0, 4, 5} becomes {1}: 4 is
        ''' found at position 1 and 7 is not found, so it is removed.
        ''' </summary>
        Public Function Examine_Surface3D(ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef iOriginal() As Integer, ByRef iOriginalV() As Integer, ByRef iPerOriginal() As Integer) As Boolean
            Examine_Surface3D = True
            Dim mI, i2, i, ii, m, n, iFOUND As Integer
            Dim iRemove() As Integer
            Dim Mx1, Mx2 As Integer
            Mx1 = -1
            Try
                Mx1 = NN.Count - 1
            Catch ex As Exception
            End Try
            Mx2 = -1
            Try
                Mx2 = NV.Count - 1
            Catch ex As Exception
            End Try
            Dim ek1, ek2, ek3 As Boolean
            Try
                mI = Me.NFIX.GetUpperBound(0)
                iFOUND = -1
                For i = 0 To mI
                    ' If iOriginal is Nothing, the per-entry catch swallows the error and that
                    ' entry is kept unchanged and not queued for removal.
                    Try
                        n = iOriginal.GetUpperBound(0)
                        For ii = 0 To n
                            If iOriginal(ii) = Me.NFIX(i) Then
                                Me.NFIX(i) = ii
                                GoTo 100
                            End If
                        Next
                        iFOUND = iFOUND + 1
                        ReDim Preserve iRemove(iFOUND)
                        iRemove(iFOUND) = i
100:
                    Catch ex As Exception
                    End Try
                Next
                If iFOUND >= 0 Then Array_RemoveItems(Me.NFIX, iRemove)
                ek1 = True
            Catch ex As Exception
                ek1 = False
            End Try

            ' Same remapping for NVAR against iOriginalV; a Nothing NVAR makes GetUpperBound
            ' throw, and ek2 ends up False.
            Try
                mI = Me.NVAR.GetUpperBound(0)
                iFOUND = -1
                For i = 0 To mI
                    Try
                        n = iOriginalV.GetUpperBound(0)
                        For ii = 0 To n
                            If iOriginalV(ii) = Me.NVAR(i) Then
                                Me.NVAR(i) = ii
                                GoTo 101
                            End If
                        Next
                        iFOUND = iFOUND + 1
                        ReDim Preserve iRemove(iFOUND)
                        iRemove(iFOUND) = i
101:
                    Catch ex As Exception
                    End Try
                Next
                If iFOUND >= 0 Then Array_RemoveItems(Me.NVAR, iRemove)
                ek2 = True
            Catch ex As Exception
                ek2 = False
            End Try
            ' When the old perimeter index is not in iPerOriginal, the thrown exception unlinks
            ' the surface from any perimeter and resets iPER to 0.
            Try
                m = Me.iPER
                mI = iPerOriginal.GetUpperBound(0)
                For i = 0 To mI
                    If m = iPerOriginal(i) Then
                        Me.iPER = i
                        GoTo 102
                    End If
                Next
                Throw New System.Exception
102:
                ek3 = True
            Catch ex As Exception
                ek3 = False
                Me.UsePerimeter = False
                Me.iPER = 0
            End Try
            ' True comes back only when both node arrays failed to process (for example, both were
            ' Nothing) and either the perimeter was not found or the surface does not use a
            ' perimeter; in every other combination the result is False.
            If ek1 = False And ek2 = False And ek3 = False Then
                Examine_Surface3D = True
            Else
                Examine_Surface3D = False
            End If
            If ek3 = True And Me.UsePerimeter = False Then
                If ek1 = False And ek2 = False Then
                    Examine_Surface3D = True
                End If
            End If
        End Function

        ''' <summary>
        ''' Writes the delimited text form read back by StringToSurface3D, so fields must be added
        ''' or reordered in both together. DIVS separates fields on a line, and vbNewLine ends each
        ''' line. Booleans are written as True or False and read back through implicit conversion.
        ''' </summary>
        Public Function ToString(ByRef DIVS As String, ByRef MyVER As Double) As String
            Dim nSt, nW As Integer
            Dim bExcavation As Boolean
            Dim bNatural As Boolean
            If Me.Type = Surface3D.Type_Excavation Then bExcavation = True
            If Me.Type = Surface3D.Type_Natural Then bNatural = True


            ' The function's return variable starts as Nothing, which VB string concatenation
            ' treats as an empty string.
            ToString = ToString & Me.Name & DIVS
            ToString = ToString & Me.ForceZ & DIVS & Me.ForceZfix & DIVS & Me.ForceZper & DIVS & Me.ForceZvar & vbNewLine
            ToString = ToString & Me.iPER & DIVS & bExcavation & DIVS & bNatural & DIVS
            ToString = ToString & Me.MyColor.ToArgb() & DIVS
            ToString = ToString & Me.UsePerimeter & DIVS & Me.Z & DIVS & Me.Zfix & DIVS & Me.Zper & DIVS & Me.Zvar & vbNewLine
            ToString = ToString & Me.UserZ & vbNewLine 'Not in use...
            ToString = ToString & Me.UseWallOffset & DIVS & Me.WP_Index & vbNewLine
            Try
                nSt = Me.IsActive.GetUpperBound(0)
            Catch ex As Exception
                nSt = -1
            End Try
            ' The stage count is written as an upper bound, so three stages write 2 and a missing
            ' array writes -1. Zuser is assumed to have at least as many entries as IsActive.
            ToString = ToString & nSt & vbNewLine
            If nSt >= 0 Then
                For i As Integer = 0 To nSt
                    ToString = ToString & Me.Zuser(i) & DIVS & Me.IsActive(i) & vbNewLine
                Next
            End If
            ' The reader skips this header line without checking its text.
            ToString = ToString & "*** FIXED NODES IN SURFACE " & Me.Name & ", THIS LINE IS IGNORED" & vbNewLine
            Try
                nSt = Me.NFIX.GetUpperBound(0)
            Catch ex As Exception
                nSt = -1
            End Try
            ToString = ToString & nSt & vbNewLine
            If nSt >= 0 Then
                For i As Integer = 0 To nSt
                    ToString = ToString & Me.NFIX(i) & vbNewLine
                Next
            End If
            ToString = ToString & "*** VARIABLE NODES IN SURFACE " & Me.Name & ", THIS LINE IS IGNORED" & vbNewLine
            Try
                nSt = Me.NVAR.GetUpperBound(0)
            Catch ex As Exception
                nSt = -1
            End Try
            ToString = ToString & nSt & vbNewLine
            If nSt >= 0 Then
                For i As Integer = 0 To nSt
                    ToString = ToString & Me.NVAR(i) & vbNewLine
                Next
            End If
            ' Type is appended only for versions from 20.2, matching the reader's version check.
            If MyVER >= 20.2 Then ToString = ToString & Me.Type & vbNewLine
        End Function

        ''' <summary>
        ''' Parses the layout written by ToString, starting at position n and advancing n past each
        ''' field. The cursor steps assume a one-character DIVS and the two-character vbNewLine. A
        ''' missing separator makes IndexOf return -1, and Substring then throws.
        ''' </summary>
        Public Sub StringToSurface3D(ByRef e As String, ByRef n As Integer, ByRef DIVS As String, ByRef MyVER As Double)
            Dim i, nSt, nW As Integer
            Dim iX As Integer
            Dim t As String
            iX = e.IndexOf(DIVS, n)
            t = e.Substring(n, iX - n)
            Me.Name = t
            n = n + t.Length + 1

            iX = e.IndexOf(DIVS, n)
            t = e.Substring(n, iX - n)
            Me.ForceZ = t
            n = n + t.Length + 1

            iX = e.IndexOf(DIVS, n)
            t = e.Substring(n, iX - n)
            Me.ForceZfix = t
            n = n + t.Length + 1

            iX = e.IndexOf(DIVS, n)
            t = e.Substring(n, iX - n)
            Me.ForceZper = t
            n = n + t.Length + 1

            iX = e.IndexOf(vbNewLine, n)
            t = e.Substring(n, iX - n)
            Me.ForceZvar = t
            n = n + t.Length + 2


            iX = e.IndexOf(DIVS, n)
            t = e.Substring(n, iX - n)
            Me.iPER = t
            n = n + t.Length + 1

            Dim bExcavation As Boolean
            Dim bNatural As Boolean

            iX = e.IndexOf(DIVS, n)
            t = e.Substring(n, iX - n)
            bExcavation = t
            n = n + t.Length + 1

            iX = e.IndexOf(DIVS, n)
            t = e.Substring(n, iX - n)
            bNatural = t
            n = n + t.Length + 1

            ' Older files describe the type only through these two flags; when both are set,
            ' Natural wins because it is checked last. From 20.19 on, the flags are read but not
            ' used.
            If MyVER < 20.19 Then
                If bExcavation Then Me.Type = Surface3D.Type_Excavation
                If bNatural Then Me.Type = Surface3D.Type_Natural
            End If

            iX = e.IndexOf(DIVS, n)
            t = e.Substring(n, iX - n)
            n = n + t.Length + 1
            ' The colour is stored as its ARGB integer and restored with Color.FromArgb.
            nW = t
            Me.MyColor = Color.FromArgb(nW)

            iX = e.IndexOf(DIVS, n)
            t = e.Substring(n, iX - n)
            Me.UsePerimeter = t
            n = n + t.Length + 1

            iX = e.IndexOf(DIVS, n)
            t = e.Substring(n, iX - n)
            Me.Z = t
            n = n + t.Length + 1

            iX = e.IndexOf(DIVS, n)
            t = e.Substring(n, iX - n)
            Me.Zfix = t
            n = n + t.Length + 1

            iX = e.IndexOf(DIVS, n)
            t = e.Substring(n, iX - n)
            Me.Zper = t
            n = n + t.Length + 1

            iX = e.IndexOf(vbNewLine, n)
            t = e.Substring(n, iX - n)
            Me.Zvar = t
            n = n + t.Length + 2

            iX = e.IndexOf(vbNewLine, n)
            t = e.Substring(n, iX - n)
            Me.UserZ = t
            n = n + t.Length + 2

            ' Wall-offset fields exist only from 8.071; older files get UseWallOffset True and
            ' WP_Index 0.
            If MyVER >= 8.071 Then
                iX = e.IndexOf(DIVS, n)
                t = e.Substring(n, iX - n)
                Me.UseWallOffset = t
                n = n + t.Length + 1

                iX = e.IndexOf(vbNewLine, n)
                t = e.Substring(n, iX - n)
                Me.WP_Index = t
                n = n + t.Length + 2
            Else
                Me.UseWallOffset = True
                Me.WP_Index = 0
            End If



            iX = e.IndexOf(vbNewLine, n)
            t = e.Substring(n, iX - n)
            nSt = t
            n = n + t.Length + 2
            ' A stored count of -1 yields a one-entry IsActive and leaves Zuser as it was before
            ' the call.
            If nSt >= 0 Then
                ReDim Me.IsActive(nSt)
                ReDim Me.Zuser(nSt)
                For i = 0 To nSt
                    iX = e.IndexOf(DIVS, n)
                    t = e.Substring(n, iX - n)
                    Me.Zuser(i) = t
                    n = n + t.Length + 1

                    iX = e.IndexOf(vbNewLine, n)
                    t = e.Substring(n, iX - n)
                    Me.IsActive(i) = t
                    n = n + t.Length + 2
                Next
            Else
                ReDim Me.IsActive(0)
            End If

            ' Skips the fixed-node header line, then reads the count line.
            iX = e.IndexOf(vbNewLine, n)
            t = e.Substring(n, iX - n)
            n = n + t.Length + 2
            iX = e.IndexOf(vbNewLine, n)
            t = e.Substring(n, iX - n)
            nSt = t
            n = n + t.Length + 2
            If nSt >= 0 Then
                ReDim Me.NFIX(nSt)
                For i = 0 To nSt
                    iX = e.IndexOf(vbNewLine, n)
                    t = e.Substring(n, iX - n)
                    Me.NFIX(i) = t
                    n = n + t.Length + 2
                Next
            Else 'Clear the previous array
                Try
                    Me.NFIX = Nothing
                Catch ex As Exception
                End Try
            End If


            ' Skips the variable-node header line, then reads the count line.
            iX = e.IndexOf(vbNewLine, n)
            t = e.Substring(n, iX - n)
            n = n + t.Length + 2
            iX = e.IndexOf(vbNewLine, n)
            t = e.Substring(n, iX - n)
            nSt = t
            n = n + t.Length + 2
            If nSt >= 0 Then
                ReDim Me.NVAR(nSt)
                For i = 0 To nSt
                    iX = e.IndexOf(vbNewLine, n)
                    t = e.Substring(n, iX - n)
                    Me.NVAR(i) = t
                    n = n + t.Length + 2
                Next
            Else
                Try
                    Me.NVAR = Nothing
                Catch ex As Exception
                End Try
            End If

            If MyVER >= 20.2 Then
                ' Reads the trailing Type line that ToString writes for versions 20.2 and later;
                ' for versions between 20.19 and 20.2, Type keeps its previous value.
                Me.Type = GetTextToCharNew(e, n, vbNewLine)
            End If
        End Sub

        ''' <summary>
        ''' Draws the surface in plan only when it is tied to a perimeter, passing that perimeter
        ''' and the surface colour to DrawPlan_PerimeterSurface; surfaces not tied to a perimeter
        ''' draw nothing here.
        ''' </summary>
        Public Sub DrawPlan(ByRef g As Graphics, ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef PER As List(Of Perimeter3D), ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyG As GraphSetting, ByRef MyI As ProjectInformation, ByRef SCLP As Double)
            Dim CC As Color

            CC = Me.MyColor
            If Me.UsePerimeter Then
                DrawPlan_PerimeterSurface(g, PER(Me.iPER), NN, NV, MyG, MyI, Xo, Yo, SCLP, CC, 0)
            End If
        End Sub

        ''' <summary>
        ''' Interpolates from the DTM when a triangle covers (x, y). Otherwise it returns Zuser for
        ''' stage MyN1, clamped to the last stored stage; for example, Zuser(0..1) with MyN1 = 4
        ''' returns Zuser(1).
        ''' </summary>
        Public Function GetElevationAtXY(ByRef x As Double, ByRef y As Double, ByRef MyN1 As Integer) As Double
            Dim myDtm = GetDtm()
            If myDtm IsNot Nothing Then
                Dim myPt = GetElevationDTM(myDtm, x, y)
                If myPt IsNot Nothing Then
                    Return CDbl(myPt)
                End If
            End If

            Dim MX As Integer = Math.Min(Zuser.GetUpperBound(0), MyN1)
            Return Zuser(MX)
        End Function

        ''' <summary>
        ''' Has no declared return type, so it returns Object: the interpolated elevation from the
        ''' first triangle found within the DTM's search range, or Nothing when no triangle contains
        ''' the point, which GetElevationAtXY tests for.
        ''' </summary>
        Public Function GetElevationDTM(ByRef nDTM As sDtm, ByRef x As Double, ByRef y As Double)
            Dim n3 As New Node3D
            n3.X = x
            n3.Y = y
            Dim v As New sDtmVertexL
            v.x = n3.X
            v.y = n3.Y
            Dim myL As List(Of sDtmTriangleL) = nDTM.FindTriangleContainingPointInRange(v, True, nDTM.VertexSearchRange)
            If Not myL Is Nothing Then
                If myL.Count > 0 Then
                    Dim elevation = nDTM.InterpolatePointElevationInTriangle(v.x, v.y, myL(0).id)
                    Return elevation
                End If
            End If
            Return Nothing
        End Function

        ''' <summary>
        ''' Writes every surface as a "Surface3D" element with a zero-based ID attribute inside one
        ''' list element; ReadXMLlist reads back only elements with that name.
        ''' </summary>
        Public Shared Sub WriteXMLlist(ByRef wn As XmlWriter, ByRef GENNAME As String, ByRef L As List(Of Surface3D))
            wn.WriteStartElement(GENNAME)
            wn.WriteAttributeString("ID", "list")
            Dim ID As Integer = -1
            For Each NW As Surface3D In L
                ID = ID + 1
                NW.WriteToXML(wn, "Surface3D", ID)
            Next
            wn.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Empties L before reading, so L must not be Nothing; child elements with other names are
        ''' ignored.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef wn As XmlNodeList, ByRef L As List(Of Surface3D))
            Dim n As XmlNode
            Dim myNode As Surface3D
            L.Clear()

            For Each n In wn
                Select Case n.LocalName
                    Case "Surface3D"
                        myNode = New Surface3D
                        myNode.ReadXML(n.ChildNodes)
                        L.Add(myNode)
                End Select
            Next
        End Sub

        ''' <summary>
        ''' ReadXML matches elements by name, so their order here does not matter when reading. Topo
        ''' points, stage topo and the DTM are written only when present, and the cached full DTM is
        ''' never written.
        ''' </summary>
        Public Sub WriteToXML(ByRef wn As XmlWriter, ByRef GENNAME As String, ByRef ID As String)
            wn.WriteStartElement(GENNAME)
            wn.WriteAttributeString("ID", ID)

            wn.WriteElementString("Name", Name)
            wn.WriteElementString("UsePerimeter", UsePerimeter)
            wn.WriteElementString("iPER", iPER)
            wn.WriteElementString("PerimeterTag", PerimeterTag)
            wn.WriteElementString("ForceZ", ForceZ)
            wn.WriteElementString("ForceZfix", ForceZfix)
            wn.WriteElementString("ForceZvar", ForceZvar)
            wn.WriteElementString("ForceZper", ForceZper)
            WriteIntegerArrayToXML(wn, "NFIX", NFIX, "array")
            WriteIntegerArrayToXML(wn, "NVAR", NVAR, "array")
            wn.WriteElementString("Z", Z)
            wn.WriteElementString("Zper", Zper)
            wn.WriteElementString("Zfix", Zfix)
            wn.WriteElementString("Zvar", Zvar)
            wn.WriteElementString("Type", Type)
            wn.WriteElementString("MyColor", MyColor.ToArgb)
            WriteBooleanArrayToXM(wn, "IsActive", IsActive, "array")
            WriteDoubleArrayToXM(wn, "Zuser", Zuser, "array")
            wn.WriteElementString("UserZ", UserZ)
            wn.WriteElementString("UseWallOffset", UseWallOffset)
            wn.WriteElementString("WP_Index", WP_Index)
            wn.WriteElementString("ExcavationType", ExcavationType)
            WriteNode3ToXML(wn, RefNode, "RefNode", "Ref")
            WriteNode3ToXML(wn, RefNodeSurvey, "RefNodeSurvey", "Ref")
            wn.WriteElementString("RefAngle", RefAngle)
            If TopoPoints IsNot Nothing Then
                wn.WriteElementString("TopoPointCollection", DxLinkTopoPointWrapper.ExportToXmlString(TopoPoints, True))
            End If
            If StageTopo IsNot Nothing Then
                TopoStageCollection.WriteXMLlist(wn, "StageTopo", StageTopo)
            End If
            If SurfaceDtm IsNot Nothing Then
                wn.WriteElementString("SurfaceDTM", Utilities.XML.ExportToXMLstring(SurfaceDtm, True))
            End If
            wn.WriteElementString("AdjustDueToExcavations", AdjustDueToExcavations)
            wn.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Only the elements present in the XML overwrite fields; any element that is missing
        ''' leaves the field at its declared default or its previous value.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As XmlNodeList)
            Dim n As XmlNode
            Dim nX As Integer
            Dim bImportedAdjDueToExc As Boolean = False
            For Each n In wn
                Select Case n.LocalName
                    Case "Name"
                        Name = n.InnerText
                    Case "UsePerimeter"
                        UsePerimeter = n.InnerText
                    Case "iPER"
                        iPER = n.InnerText
                    Case "PerimeterTag"
                        PerimeterTag = n.InnerText
                    Case "ForceZ"
                        ForceZ = n.InnerText
                    Case "ForceZfix"
                        ForceZfix = n.InnerText
                    Case "ForceZvar"
                        ForceZvar = n.InnerText
                    Case "ForceZper"
                        ForceZper = n.InnerText
                    Case "NFIX"
                        ReadIntegerArrayFromXML(n, NFIX)
                    Case "NVAR"
                        ReadIntegerArrayFromXML(n, NVAR)
                    Case "Z"
                        Z = n.InnerText
                    Case "Zper"
                        Zper = n.InnerText
                    Case "Zfix"
                        Zfix = n.InnerText
                    Case "Zvar"
                        Zvar = n.InnerText
                    Case "Type"
                        Type = n.InnerText
                    Case "ExcavationType"
                        ExcavationType = n.InnerText
                    Case "MyColor"
                        MyColor = Color.FromArgb(n.InnerText)
                    Case "IsActive"
                        ReadBooleanArrayFromXML(n, IsActive)
                    Case "Zuser"
                        ReadDoubleArrayFromXML(n, Zuser)
                    Case "UserZ"
                        UserZ = n.InnerText
                    Case "UseWallOffset"
                        UseWallOffset = n.InnerText
                    Case "WP_Index"
                        WP_Index = n.InnerText
                    Case "RefNode"
                        ReadNodeFromXML(n, RefNode)
                    Case "RefNodeSurvey"
                        ReadNodeFromXML(n, RefNodeSurvey)
                    Case "RefAngle"
                        RefAngle = n.InnerText
                    Case "TopoPointCollection"
                        TopoPoints = DxLinkTopoPointWrapper.ImportFromXml(n.InnerText)
                    Case "StageTopo"
                        TopoStageCollection.ReadXMLlist(n.ChildNodes, StageTopo)
                    Case "SurfaceDTM"
                        SurfaceDtm = Utilities.XML.ImportFromXMLString(Of sDtmLite)(n.InnerText)
                    Case "AdjustDueToExcavations"
                        bImportedAdjDueToExc = True
                        AdjustDueToExcavations = n.InnerText
                End Select
            Next

            ' Older XML without this flag gets a value based on the surface type.
            If Not bImportedAdjDueToExc Then
                If Type = Surface3D.Type_Excavation Then
                    AdjustDueToExcavations = False
                Else
                    AdjustDueToExcavations = True
                End If
            End If

            ' Rebuilds the light DTM on load when there are at least four topo points and no
            ' stored DTM.
            If TopoPoints IsNot Nothing Then
                If TopoPoints.Points.Count > 3 Then
                    If SurfaceDtm Is Nothing Then
                        SetSurfaceDTMwithoutGrid()
                    End If
                End If
            End If
        End Sub


        ''' <summary>
        ''' Folds the highest topo-point Z into the caller's running ELMax, so the caller seeds it;
        ''' with no points, ELMax is unchanged.
        ''' </summary>
        Public Sub SetMaxTopoPointEL(ByRef ELMax As Double)
            If TopoPoints Is Nothing Then Exit Sub
            If TopoPoints.Points.Count = 0 Then Exit Sub
            For i As Integer = 0 To TopoPoints.Points.Count - 1
                ELMax = Math.Max(ELMax, TopoPoints.Points(i).z)
            Next
        End Sub
        ''' <summary>
        ''' Folds the lowest topo-point Z into the caller's running ELMin; with no points, ELMin is
        ''' unchanged.
        ''' </summary>
        Public Sub SetMinTopoPointEL(ByRef ELMin As Double)
            If TopoPoints Is Nothing Then Exit Sub
            If TopoPoints.Points.Count = 0 Then Exit Sub
            For i As Integer = 0 To TopoPoints.Points.Count - 1
                ELMin = Math.Min(ELMin, TopoPoints.Points(i).z)
            Next
        End Sub

        ''' <summary>
        ''' Returns the lowest per-stage elevation, or Z when no per-stage elevations exist.
        ''' </summary>
        Public Function GetMinElevation() As Double
            If Zuser IsNot Nothing Then
                Return Array_FindMin(Zuser)
            End If
            Return Z
        End Function

        ''' <summary>
        ''' Multiplies every stored length by u.L; for example, with u.L = 2, a Z of 10 becomes 20.
        ''' DTM vertices change in place and their count stays the same, so the cache is cleared
        ''' here because GetDtm would not detect the change.
        ''' </summary>
        Public Sub ModifyUnits(ByRef u As UnitConversion)
            Z = Z * u.L
            Zfix = Zfix * u.L
            Zper = Zper * u.L
            Zvar = Zvar * u.L
            Array_Multiply(Zuser, u.L)
            If SurfaceDtm IsNot Nothing Then
                For i As Integer = 0 To SurfaceDtm.vertexList.Count - 1
                    SurfaceDtm.vertexList(i).x = SurfaceDtm.vertexList(i).x * u.L
                    SurfaceDtm.vertexList(i).y = SurfaceDtm.vertexList(i).y * u.L
                    SurfaceDtm.vertexList(i).z = SurfaceDtm.vertexList(i).z * u.L
                Next
                dtmCache = Nothing
            End If
            ModifyUnitsTopoPoints(u.L)
            If StageTopo IsNot Nothing Then
                For Each [sTop] As TopoStageCollection In StageTopo
                    If [sTop].TopoPoints IsNot Nothing Then
                        If [sTop].TopoPoints.Points IsNot Nothing Then
                            For Each TP As sTopoPoint In [sTop].TopoPoints.Points
                                TP.x = TP.x * u.L
                                TP.y = TP.y * u.L
                                TP.z = TP.z * u.L
                            Next
                        End If
                    End If
                Next
            End If
        End Sub
        Public Sub ModifyUnitsTopoPoints(ByRef conv As Double)
            If TopoPoints Is Nothing Then Exit Sub
            If TopoPoints.Points Is Nothing Then Exit Sub
            For Each TP As sTopoPoint In TopoPoints.Points
                TP.x = TP.x * conv
                TP.y = TP.y * conv
                TP.z = TP.z * conv
            Next
        End Sub

        ''' <summary>
        ''' Shifts topo points and DTM vertices by dx, dy and dz. Per-stage elevations are left
        ''' unchanged, and the cache is cleared because the vertex count stays the same.
        ''' </summary>
        Public Sub MovePlan(ByRef dx As Double, ByRef dy As Double, dz As Double)
            If TopoPoints IsNot Nothing Then
                For Each TP As sTopoPoint In TopoPoints.Points
                    TP.x += dx
                    TP.y += dy
                    TP.z += dz
                Next
            End If
            Dim thisOffset As sVector3
            thisOffset = New sVector3
            thisOffset.x = -dx
            thisOffset.y = -dy
            thisOffset.z = 0
            If SurfaceDtm IsNot Nothing Then
                For i As Integer = 0 To SurfaceDtm.vertexList.Count - 1
                    SurfaceDtm.vertexList(i).x = SurfaceDtm.vertexList(i).x + dx
                    SurfaceDtm.vertexList(i).y = SurfaceDtm.vertexList(i).y + dy
                    SurfaceDtm.vertexList(i).z = SurfaceDtm.vertexList(i).z + dz
                Next
                dtmCache = Nothing
            End If
        End Sub

        ''' <summary>
        ''' True only when every surface in the list reports the two stages as the same; an empty
        ''' list gives True.
        ''' </summary>
        Public Shared Function IsSameFromStage(ByRef L As List(Of Surface3D), ByRef MyN1 As Integer, ByRef MyN2 As Integer) As Boolean
            'Return true if from stage N1 the surfaces are the same...

            For Each S3 As Surface3D In L
                If Not S3.IsSameFromStage(MyN1, MyN2) Then Return False
            Next

            Return True

        End Function

        ''' <summary>
        ''' Both stage indices are clamped to the last stored stage, so stages past the end compare
        ''' as equal; for example, upper bound 2 with stages 3 and 5 gives True. A surface with any
        ''' topo points is also reported as the same. Otherwise the two Zuser values are compared,
        ''' and any indexing error gives True.
        ''' </summary>
        Public Function IsSameFromStage(ByRef MyN1 As Integer, ByRef MyN2 As Integer) As Boolean
            Dim MX As Integer = 0
            If Not (Me.IsActive Is Nothing) Then MX = Me.IsActive.GetUpperBound(0)
            Dim iN1 As Integer = Math.Min(MX, MyN1)
            Dim iN2 As Integer = Math.Min(MX, MyN2)
            If iN1 = iN2 Then Return True

            If Me.TopoPoints IsNot Nothing Then
                If Me.TopoPoints.Points IsNot Nothing Then
                    If Me.TopoPoints.Points.Count > 0 Then Return True
                End If
            End If

            Try
                If Me.Zuser(iN1) = Me.Zuser(iN2) Then
                    Return True
                Else
                    Return False
                End If
            Catch ex As Exception
                Return True
            End Try

        End Function


        ''' <summary>
        ''' Returns the first surface of the given type whose WP_Index, not iPER, equals iWP, or
        ''' Nothing if none matches.
        ''' </summary>
        Public Shared Function returnFromPerimeterIndex(iWP As Integer, ByRef L As List(Of Surface3D), ByRef TYPE_TO_MATCH As Integer) As Surface3D
            If L Is Nothing Then Return Nothing
            If L.Count = 0 Then Return Nothing
            For Each sk As Surface3D In L
                If sk.Type = TYPE_TO_MATCH Then
                    If sk.WP_Index = iWP Then Return sk
                End If
            Next
            Return Nothing
        End Function


        ''' <summary>
        ''' Copies the topo points inside the inclusive box into new Node3D objects. The result is
        ''' Nothing when there are no points at all, and an empty list when no point falls in the
        ''' box.
        ''' </summary>
        Public Function TopoPointsWithinBoxPerimeter(ByRef xMin As Double, ByRef yMIN As Double, ByRef xMAX As Double, ByRef yMAX As Double) As List(Of Node3D)
            If Me.TopoPoints Is Nothing Then Return Nothing
            If Me.TopoPoints.Points.Count = 0 Then Return Nothing

            TopoPointsWithinBoxPerimeter = New List(Of Node3D)
            For Each tp As sTopoPoint In Me.TopoPoints.Points
                If tp.x >= xMin And tp.x <= xMAX Then
                    If tp.y <= yMAX And tp.y >= yMIN Then
                        Dim n3D As New Node3D
                        n3D.X = tp.x
                        n3D.Y = tp.y
                        n3D.Z = tp.z
                        TopoPointsWithinBoxPerimeter.Add(n3D)
                    End If
                End If
            Next

        End Function


        ''' <summary>
        ''' Finds the nearest topo point by plan distance, ignoring Z; a tie keeps the earlier
        ''' point. Only points closer than 100000 can be chosen, so if none is, the result is
        ''' Nothing and DISTFINAL stays -1. For example, points (0,0) and (3,4) queried at (3,0)
        ''' give distances 3 and 4, so (0,0) is returned with DISTFINAL = 3.
        ''' </summary>
        Public Function GetClosestPoint(ByRef x As Double, ByRef y As Double, Optional ByRef DISTFINAL As Double = -1) As Node3D
            Dim D, DD As Double
            DISTFINAL = -1

            If Me.TopoPoints Is Nothing Then Return Nothing

            If Me.TopoPoints.Points.Count = 0 Then Return Nothing

            Dim n3FIN As Node3D
            D = 100000
            DD = 0
            For Each TP As sTopoPoint In Me.TopoPoints.Points
                DD = Math.Sqrt((TP.x - x) ^ 2 + (TP.y - y) ^ 2)
                If DD < D Then
                    Dim n3D As New Node3D
                    n3D.X = TP.x
                    n3D.Y = TP.y
                    n3D.Z = TP.z
                    n3FIN = n3D
                    D = DD
                End If
            Next

            If n3FIN IsNot Nothing Then DISTFINAL = D
            Return n3FIN
        End Function

        ''' <summary>
        ''' With OptResetVals, the extents are seeded from the first topo point; without it, the
        ''' caller's values are extended, which lets one set of extents cover several surfaces. With
        ''' no points, the outputs are untouched.
        ''' </summary>
        Public Sub FindMaxMinXY(ByRef xmin As Double, ByRef xmax As Double, ByRef ymin As Double, ByRef ymax As Double, ByRef zMIN As Double, ByRef Zmax As Double, Optional OptResetVals As Boolean = True)
            If TopoPoints Is Nothing Then Exit Sub
            If TopoPoints.Points Is Nothing Then Exit Sub
            If TopoPoints.Points.Count = 0 Then Exit Sub
            If OptResetVals Then
                xmin = TopoPoints.Points(0).x
                xmax = xmin
                ymin = TopoPoints.Points(0).y
                ymax = ymin
                zMIN = TopoPoints.Points(0).z
                Zmax = zMIN
            End If
            For Each sk As sTopoPoint In TopoPoints.Points
                xmin = Math.Min(sk.x, xmin)
                xmax = Math.Max(xmax, sk.x)
                ymin = Math.Min(sk.y, ymin)
                ymax = Math.Max(sk.y, ymax)
                zMIN = Math.Min(sk.z, zMIN)
                Zmax = Math.Max(sk.z, Zmax)
            Next


        End Sub

        ''' <summary>
        ''' A surface not tied to a perimeter counts every point as inside; otherwise the test is
        ''' delegated to its perimeter using the project's node lists.
        ''' </summary>
        Public Function IsWithinPerimeter(ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef x As Double, ByRef y As Double) As Boolean
            If Not Me.UsePerimeter Then Return True
            Dim p = P3.Perimeters3D(Me.iPER)
            Return p.PointIsWithinPerimeter(P3.NODES, P3.NODES_VAR, x, y)
        End Function

        ''' <summary>
        ''' Builds up to three rings of plan nodes from the perimeter, appended in order. The first
        ''' ring uses offset 0 and the second offset -BermTOPWidth, both at ELPER. The third uses
        ''' offset -(max(BermTOPWidth, 0) + BermSlopeWidth) at ELinside. For example, a top width of
        ''' 2 and a slope width of 3 give offsets 0, -2 and -5. Me is not modified.
        ''' </summary>
        Public Function SetBenchedFromPerimeter(ByRef PER As Perimeter3D,
                                                ByRef ELPER As Double,
                                                ByRef ELinside As Double,
                                                ByRef BermTOPWidth As Double,
                                                ByRef BermSlopeWidth As Double,
                                                ByRef P3 As MOD_3D_Project.Project3D_Deep) As List(Of NODE)
            SetBenchedFromPerimeter = New List(Of NODE)
            Dim N1 As List(Of NODE)
            N1 = PER.GetPerimeterPlanNodes(0, P3.NODES, P3.NODES_VAR)
            NODE.SetElevations(N1, ELPER)
            SetBenchedFromPerimeter.AddRange(N1)
            If BermTOPWidth > 0 Then
                Dim N2 As List(Of NODE)
                N2 = PER.GetPerimeterPlanNodes(-BermTOPWidth, P3.NODES, P3.NODES_VAR)
                NODE.SetElevations(N2, ELPER)
                SetBenchedFromPerimeter.AddRange(N2)
            End If

            If BermSlopeWidth > 0 Then
                Dim N3 As List(Of NODE)
                Dim tTOT As Double
                tTOT = Math.Max(BermTOPWidth, 0) + BermSlopeWidth
                N3 = PER.GetPerimeterPlanNodes(-tTOT, P3.NODES, P3.NODES_VAR)
                NODE.SetElevations(N3, ELinside)
                SetBenchedFromPerimeter.AddRange(N3)
            End If


        End Function

        Public Function ReturnStageTopoForStage(ByRef MyN As Integer) As TopoStageCollection
            ReturnStageTopoForStage = TopoStageCollection.ReturnStageTopoForStage(MyN, Me.StageTopo)
        End Function

        ''' <summary>
        ''' Rebuilds the stage arrays with one stage per elevation, all active. An empty list leaves
        ''' zero-length arrays, which AddStage later fills with defaults.
        ''' </summary>
        Public Sub GenerateFromElevationList(ByRef EL As List(Of Double))
            Dim myMN As Integer = EL.Count - 1
            ReDim IsActive(myMN)
            ReDim Zuser(myMN)
            For nSTMAX As Integer = 0 To myMN
                IsActive(nSTMAX) = True
                Zuser(nSTMAX) = EL(nSTMAX)
            Next
        End Sub
    End Class

    ''' <summary>
    ''' A topo point set that takes effect at stage MyStage. With ActivateType_FromStage it also
    ''' applies to later stages that have no entry of their own; with ActivateType_OnlyThisStage it
    ''' applies at MyStage only, as chosen by ReturnStageTopoForStage.
    ''' </summary>
    Public Class TopoStageCollection
        Public MyStage As Integer
        Public ActivateType As Integer = TopoStageCollection.ActivateType_FromStage
        Public Const ActivateType_FromStage As Integer = 0
        Public Const ActivateType_OnlyThisStage As Integer = 1
        Public TopoPoints As TopoPointCollection

        ''' <summary>
        ''' Deep copy; the points are cloned through serialization, so the clone shares no point
        ''' objects with the source.
        ''' </summary>
        Public Function Clone() As TopoStageCollection
            Dim myOut As New TopoStageCollection
            myOut.MyStage = MyStage
            myOut.ActivateType = ActivateType
            If TopoPoints IsNot Nothing Then
                myOut.TopoPoints = Utilities.XML.CloneThroughSerialization(TopoPoints)
            End If
            Return myOut
        End Function

        ''' <summary>
        ''' Returns the position of the entry with the highest MyStage not above MyN, ignoring
        ''' ActivateType; a tie keeps the first entry, and -1 means none qualifies. For example,
        ''' stages {0, 3, 6} with MyN = 4 give position 1.
        ''' </summary>
        Public Shared Function ReturnEffectiveItemIndex(ByRef MyN As Integer, ByRef L As List(Of TopoStageCollection)) As Integer
            If L Is Nothing Then Return -1
            If L.Count = 0 Then Return -1
            Dim FSS As Integer = -1
            Dim FSI As Integer = -1

            For i As Integer = 0 To L.Count - 1
                If L(i).MyStage <= MyN And L(i).MyStage > FSS Then
                    FSS = L(i).MyStage
                    FSI = i
                End If
            Next
            Return FSI

        End Function

        ''' <summary>
        ''' The default element name is the one ReadXMLlist looks for, so lists written through
        ''' WriteXMLlist read back.
        ''' </summary>
        Public Sub WriteToXML(ByRef wn As XmlWriter, ByRef ID As String, Optional ByRef GENNAME As String = "TOPOSTAGECOLLECTION")
            wn.WriteStartElement(GENNAME)
            wn.WriteAttributeString("ID", ID)
            wn.WriteElementString("MyStage", MyStage)
            wn.WriteElementString("ActivateType", ActivateType)
            If TopoPoints IsNot Nothing Then
                wn.WriteElementString("TopoPointCollection", DxLinkTopoPointWrapper.ExportToXmlString(TopoPoints, True))
            End If
            wn.WriteEndElement()
        End Sub

        Public Sub ReadXML(ByRef wn As XmlNodeList)
            Dim n As XmlNode
            For Each n In wn
                Select Case n.LocalName
                    Case "MyStage"
                        MyStage = n.InnerText
                    Case "ActivateType"
                        ActivateType = n.InnerText
                    Case "TopoPointCollection"
                        TopoPoints = DxLinkTopoPointWrapper.ImportFromXml(n.InnerText)
                End Select
            Next
        End Sub
        ''' <summary>
        ''' Writes each entry under the default element name with a zero-based ID attribute inside
        ''' one list element.
        ''' </summary>
        Public Shared Sub WriteXMLlist(ByRef wn As XmlWriter, ByRef GENNAME As String, ByRef L As List(Of TopoStageCollection))
            wn.WriteStartElement(GENNAME)
            wn.WriteAttributeString("ID", "list")
            Dim ID As Integer = -1
            For Each NW As TopoStageCollection In L
                ID = ID + 1
                NW.WriteToXML(wn, ID)
            Next
            wn.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Empties L before reading, so L must not be Nothing; only TOPOSTAGECOLLECTION children
        ''' are read.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef wn As XmlNodeList, ByRef L As List(Of TopoStageCollection))
            Dim n As XmlNode
            Dim myNode As TopoStageCollection
            L.Clear()

            For Each n In wn
                Select Case n.LocalName
                    Case "TOPOSTAGECOLLECTION"
                        myNode = New TopoStageCollection
                        myNode.ReadXML(n.ChildNodes)
                        L.Add(myNode)
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Converts nodes to topo points, keeping their X, Y and Z. OptReset starts a new
        ''' collection; otherwise the points are appended, and a missing collection is created
        ''' first.
        ''' </summary>
        Public Sub AddNodesToTopoPoints(ByRef L As List(Of NODE), ByVal OptReset As Boolean)
            If OptReset Then
                TopoPoints = New TopoPointCollection
                TopoPoints.Points.Clear()
            End If
            If TopoPoints Is Nothing Then
                TopoPoints = New TopoPointCollection
            End If

            For Each n3 As NODE In L
                Dim TP As New sTopoPoint
                TP.x = n3.X
                TP.y = n3.Y
                TP.z = n3.Z
                TopoPoints.Points.Add(TP)
            Next
        End Sub
        ''' <summary>
        ''' Same as the other overload, except that every added point gets ForcedElevation as its Z,
        ''' whatever the node's own Z.
        ''' </summary>
        Public Sub AddNodesToTopoPoints(ByRef L As List(Of NODE), ByVal OptReset As Boolean, ForcedElevation As Double)
            If OptReset Then
                TopoPoints = New TopoPointCollection
                TopoPoints.Points.Clear()
            End If
            If TopoPoints Is Nothing Then
                TopoPoints = New TopoPointCollection
            End If

            For Each n3 As NODE In L
                Dim TP As New sTopoPoint
                TP.x = n3.X
                TP.y = n3.Y
                TP.z = ForcedElevation
                TopoPoints.Points.Add(TP)
            Next
        End Sub

        ''' <summary>
        ''' An entry for exactly stage MyN wins, whatever its ActivateType. Otherwise the latest
        ''' earlier entry with ActivateType_FromStage is used. For example, with entries {stage 1
        ''' FromStage, stage 3 OnlyThisStage}, MyN = 4 returns the stage 1 entry and MyN = 3 returns
        ''' the stage 3 entry.
        ''' </summary>
        Public Shared Function ReturnStageTopoForStage(ByRef MyN As Integer, ByRef L As List(Of TopoStageCollection)) As TopoStageCollection
            If L Is Nothing Then Return Nothing
            If L.Count = 0 Then Return Nothing
            For Each sk As TopoStageCollection In L
                If sk.MyStage = MyN Then
                    Return sk
                End If
            Next

            Dim IL As New List(Of Integer)
            Dim FSS As Integer = -1
            Dim FSI As Integer = -1

            For i As Integer = 0 To L.Count - 1
                If L(i).MyStage < MyN And L(i).ActivateType = 0 Then
                    IL.Add(i)
                    If L(i).MyStage > FSS Then
                        FSS = L(i).MyStage
                        FSI = i
                    End If
                End If
            Next
            If FSS < 0 Then
                Return Nothing
            Else
                Return L(FSI)
            End If

        End Function
        ''' <summary>
        ''' Same inclusive box filter as the Surface3D version, applied to this stage's points.
        ''' </summary>
        Public Function TopoPointsWithinBoxPerimeter(ByRef xMin As Double, ByRef yMIN As Double, ByRef xMAX As Double, ByRef yMAX As Double) As List(Of Node3D)
            If TopoPoints Is Nothing Then Return Nothing
            If TopoPoints.Points.Count = 0 Then Return Nothing

            TopoPointsWithinBoxPerimeter = New List(Of Node3D)
            For Each tp As sTopoPoint In TopoPoints.Points
                If tp.x >= xMin And tp.x <= xMAX Then
                    If tp.y <= yMAX And tp.y >= yMIN Then
                        Dim n3D As New Node3D
                        n3D.X = tp.x
                        n3D.Y = tp.y
                        n3D.Z = tp.z
                        TopoPointsWithinBoxPerimeter.Add(n3D)
                    End If
                End If
            Next
        End Function
        ''' <summary>
        ''' Same nearest-point search as the Surface3D version, including the 100000 distance limit,
        ''' applied to this stage's points.
        ''' </summary>
        Public Function GetClosestPoint(ByRef x As Double, ByRef y As Double, Optional ByRef DISTFINAL As Double = -1) As Node3D
            Dim D, DD As Double
            DISTFINAL = -1

            If Me.TopoPoints Is Nothing Then Return Nothing

            If Me.TopoPoints.Points.Count = 0 Then Return Nothing

            Dim n3FIN As Node3D
            D = 100000
            DD = 0
            For Each TP As sTopoPoint In Me.TopoPoints.Points
                DD = Math.Sqrt((TP.x - x) ^ 2 + (TP.y - y) ^ 2)
                If DD < D Then
                    Dim n3D As New Node3D
                    n3D.X = TP.x
                    n3D.Y = TP.y
                    n3D.Z = TP.z
                    n3FIN = n3D
                    D = DD
                End If
            Next

            If n3FIN IsNot Nothing Then DISTFINAL = D
            Return n3FIN
        End Function

        ''' <summary>
        ''' Returns the nearest point's Z, with no interpolation. It needs at least one point within
        ''' the 100000 search distance, because otherwise GetClosestPoint returns Nothing and
        ''' reading its Z throws.
        ''' </summary>
        Public Function GetElevationAtPoint(ByRef x As Double, ByRef Y As Double) As Double
            Return GetClosestPoint(x, Y).Z
        End Function

        ''' <summary>
        ''' True only when a point collection exists and holds at least one point; callers can check
        ''' this before GetElevationAtPoint.
        ''' </summary>
        Public Function HasPoints() As Boolean
            If Me.TopoPoints Is Nothing Then Return False
            If Me.TopoPoints.Points Is Nothing Then Return False
            If Me.TopoPoints.Points.Count > 0 Then
                Return True
            Else
                Return False
            End If
        End Function


    End Class

#End Region

End Module
End Namespace
