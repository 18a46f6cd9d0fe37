' Builds and maintains the polylines that describe ground surface, soil layer boundaries and water
' levels across a section, and keeps boring and layer data consistent when the soil list is
' renumbered. SurfaceLine holds one polyline in PT and fills it from design-section surface X
' coordinates, from boring layer elevations tilted by an angle, from raw XY pairs or from a
' slope-to-ground intersection. The module routines derive auto surfaces and layer lines from
' borings sorted by X, clip them to the project's Left and Right limits and splice in a flat step
' at the wall. After the soil table changes, UpdateBoringsforNewSoils and
' UpdateLayerLinesforNewSoils map old soil numbers to new indexes through the same
' OriginalSoilNumbers list.
Namespace DEEPEX2014
Partial Public Module ModBorings

    ''' <summary>
    ''' Count of borings; UpdateBoringsforNewSoils walks P3.Borings from index 1 up to this value,
    ''' so it must not exceed the last usable boring index.
    ''' </summary>
    Public Nborings As Int32

    Partial Public Class SurfaceLine
        Public MyName As String
        Public PT() As ModMain.Dpoint
        Public DetectPath As MOD_NewDrawingFunctions.DetectionPath
        Public UseAllStages As Boolean
        Public Index As Int32
        ''' <summary>
        ''' GenerateFromDSAndBorings sizes this to stage count plus one entries and fills every
        ''' entry with the line's soil Index.
        ''' </summary>
        Public IndexST() As Int32 'Index by stage
        Public ParametersUsed As System.Int32 'number of parameters that are used (up to 3)
        ''' <summary>
        ''' Three slots, indexes 0 to 2, one for each of the up to three parameters counted by
        ''' ParametersUsed.
        ''' </summary>
        Public PropertyNames() As String = New String(2) {}
        Public Property1() As Double
        Public Property2() As Double
        Public Property3() As Double
        ''' <summary>
        ''' Set to 1 by both GenerateFromDS overloads; GenerateFromDSwater does not change it.
        ''' </summary>
        Public GeneralType As Integer
        Public OCR As Double

        Public Sub New()
        End Sub

        Public Sub New(ByVal MyName As String)
            Me.MyName = MyName
        End Sub

        Public Sub ResetElevation(ByVal NewEL As Double)
            ' Any error, such as PT never having been allocated, jumps to L0 and leaves the points
            ' unchanged.
            On Error GoTo L0
            Dim i As Int32
            For i = 0 To PT.GetUpperBound(0)
                PT(i).Y = NewEL
            Next
L0:
        End Sub

        ''' <summary>
        ''' Builds a flat line at NewEL whose X breakpoints are the stage-0 left surface, then the
        ''' stage-0 right surface, then, with a right wall, the stage-1 right surface, in that
        ''' order.
        ''' </summary>
        Public Sub GenerateFromDS(ByRef DS As MOD_DesignSectionClass.DesignSection,
                                  ByRef MyN As Int32,
                                  ByVal NewEL As Double)

            ' An error anywhere, e.g. a missing stage 1 while UseRightWall is set, exits with PT
            ' possibly only partly filled.
            On Error GoTo L0

            Dim i As Int32
            Dim Nleft, Nright, NRstage2, N As Int32
            Nleft = DS.Staging(0).S(MyN).SurfaceL.GetUpperBound(0)            'Upper bound
            Nright = DS.Staging(0).S(MyN).SurfaceR.GetUpperBound(0)           'Upper bound
            ' N is an upper bound, not a count: Nleft=2 (3 points) and Nright=3 (4 points) give
            ' N=6, i.e. 7 slots with indexes 0 to 6.
            N = Nleft + 1 + Nright                        'Total number of points is equal to the sum of left and right side points plus 1 (for the top of the wall)
            If DS.UseRightWall = True Then
                NRstage2 = DS.Staging(1).S(MyN).SurfaceR.GetUpperBound(0)
                ' A stage-1 right surface with upper bound 1 adds 2 slots, so N becomes 8 in the
                ' example above.
                N += (1 + NRstage2)
            End If
            ReDim PT(N)
            Dim start As Int32
            For i = 0 To Nleft
                PT(i).X = DS.Staging(0).S(MyN).SurfaceL(i).X
                PT(i).Y = NewEL
            Next
            start = Nleft + 1
            For i = start To Nleft + 1 + Nright
                PT(i).X = DS.Staging(0).S(MyN).SurfaceR(i - start).X
                PT(i).Y = NewEL
            Next
            If DS.UseRightWall = True Then
                ' Resumes right after the stage-0 right points, at index 7 in the example above.
                start = Nright + Nleft + 1 + 1
                For i = start To N
                    PT(i).X = DS.Staging(1).S(MyN).SurfaceR(i - start).X
                    PT(i).Y = NewEL
                Next
            End If
            ' start is reused here to carry the stage count into ResetPropertyNamesIndexST.
            start = DS.GetNumberOfStages()
            ResetPropertyNamesIndexST(start)
            GeneralType = 1
L0:
        End Sub

        ''' <summary>
        ''' Same point layout as the flat overload, but the points go into MEL.PT and are then
        ''' tilted, while the per-stage reset and GeneralType apply to Me; GenerateFromDSAndBorings
        ''' passes the same line as both Me and MEL.
        ''' </summary>
        Public Sub GenerateFromDS(ByRef DS As MOD_DesignSectionClass.DesignSection,
                                  ByRef MyN As Int32,
                                  ByVal NewEL As Double,
                                  ByRef Angle As Double,
                                  ByRef Xbase As Double,
                                  ByRef MEL As SurfaceLine)

            On Error GoTo L0

            Dim i As Int32
            Dim Nleft, Nright, NRstage2, N As Int32
            Nleft = DS.Staging(0).S(MyN).SurfaceL.GetUpperBound(0)            'Upper bound
            Nright = DS.Staging(0).S(MyN).SurfaceR.GetUpperBound(0)           'Upper bound
            N = Nleft + 1 + Nright                        'Total number of points is equal to the sum of left and right side points plus 1 (for the top of the wall)
            If DS.UseRightWall = True Then
                NRstage2 = DS.Staging(1).S(MyN).SurfaceR.GetUpperBound(0)
                N += (1 + NRstage2)
            End If
            ReDim MEL.PT(N)
            Dim start As Int32
            For i = 0 To Nleft
                MEL.PT(i).X = DS.Staging(0).S(MyN).SurfaceL(i).X
                MEL.PT(i).Y = NewEL
            Next
            start = Nleft + 1
            For i = start To Nleft + 1 + Nright
                MEL.PT(i).X = DS.Staging(0).S(MyN).SurfaceR(i - start).X
                MEL.PT(i).Y = NewEL
            Next
            If DS.UseRightWall = True Then
                start = Nright + Nleft + 1 + 1
                For i = start To N
                    MEL.PT(i).X = DS.Staging(1).S(MyN).SurfaceR(i - start).X
                    MEL.PT(i).Y = NewEL
                Next
            End If
            ' Tilts the flat line so it passes through (Xbase, NewEL); NewEL then holds only at
            ' the boring X, not along the whole line.
            AllignToAngleFromPoint(MEL, Angle, Xbase, NewEL)
            start = DS.GetNumberOfStages()
            ResetPropertyNamesIndexST(start)
            GeneralType = 1
L0:
        End Sub

        ''' <summary>
        ''' Rebuilds DS.LayerLines from scratch: one line per boring layer, named after its soil,
        ''' with every stage index set to that soil index, tilted through the boring's X at the
        ''' layer elevation.
        ''' </summary>
        Public Sub GenerateFromDSAndBorings(ByRef MyB As MOD_BoringClass.Boring,
                                            ByRef DS As MOD_DesignSectionClass.DesignSection,
                                            ByRef MyN As Int32,
                                            ByRef Angle As Double,
                                            ByRef UseBoring As Boolean,
                                            ByRef Soils As List(Of MODsoils.Soil))

            ' An error stops the loop, leaving DS.LayerLines holding only the lines built so far.
            On Error GoTo L0
            Dim i, ib, Nli, S, NS As Int32
            Dim xb As Double = MyB.X

            ' Boring layers are read as MyLayers(1) to MyLayers(Nlayers), so line i corresponds to
            ' layer i+1.
            Nli = MyB.Nlayers() - 1
            DS.LayerLines.Clear()
            NS = DS.GetNumberOfStages()

            For i = 0 To Nli
                DS.LayerLines.Add(New ModBorings.SurfaceLine())
                ' NS+1 entries, indexes 0 to NS, filled by the inner loop below.
                ReDim DS.LayerLines(i).IndexST(NS)
                DS.LayerLines(i).MyName = Soils(MyB.MyLayers(i + 1).LayerIndx).Name
                DS.LayerLines(i).Index = MyB.MyLayers(i + 1).LayerIndx
                DS.LayerLines(i).UseAllStages = False
                DS.LayerLines(i).OCR = MyB.MyLayers(i + 1).OCR
                For ib = 0 To NS
                    DS.LayerLines(i).IndexST(ib) = DS.LayerLines(i).Index
                Next ib
                ' Passing the new line as MEL makes its own PT the target of the tilted points.
                DS.LayerLines(i).GenerateFromDS(DS, MyN, MyB.MyLayers(i + 1).EL, Angle, xb, DS.LayerLines(i))
            Next i
L0:
        End Sub

        Public Sub AllignToAngleFromPoint(ByRef MEL As SurfaceLine,
                                          ByRef Angle As Double,
                                          ByRef Xbase As Double,
                                          ByRef NewEL As Double)
            Dim i, N As Int32
            ' Angle is in degrees here, unlike Generate_SurfaceFromAngleAndPoint, which takes
            ' radians. Example: 45 degrees gives tana=1, so with Xbase=10 and NewEL=5 a point at
            ' X=12 gets Y=7.
            Dim tana = Math.Tan(Angle * Math.PI / 180)
            ' Placed after tana so that errors in the point loop, such as an unallocated PT, are
            ' skipped instead of raised.
            On Error Resume Next
            N = MEL.PT.GetUpperBound(0)
            For i = 0 To N
                MEL.PT(i).Y = NewEL + tana * (MEL.PT(i).X - Xbase)
            Next i
        End Sub

        ''' <summary>
        ''' Builds a water line on the same X breakpoints as GenerateFromDS, with stage-0 Water.Z on
        ''' the left points, stage-0 Water.Zexc on the right points and stage-1 Water.Zexc on the
        ''' right-wall points.
        ''' </summary>
        Public Sub GenerateFromDSwater(ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MyN As Int32)

            On Error GoTo L0

            Dim i As Int32
            Dim Nleft, Nright, NRstage2, N As Int32
            Dim ELin, Zin, Zin2 As Double
            Zin = DS.Staging(0).S(MyN).Water.Z
            Zin2 = DS.Staging(0).S(MyN).Water.Zexc
            Nleft = DS.Staging(0).S(MyN).SurfaceL.GetUpperBound(0)            'Upper bound
            Nright = DS.Staging(0).S(MyN).SurfaceR.GetUpperBound(0)           'Upper bound
            N = Nleft + 1 + Nright                        'Total number of points is equal to the sum of left and right side points plus 1 (for the top of the wall)
            If DS.UseRightWall = True Then
                ELin = DS.Staging(1).S(MyN).Water.Zexc
                NRstage2 = DS.Staging(1).S(MyN).SurfaceR.GetUpperBound(0)
                N += (1 + NRstage2)
            End If
            ReDim PT(N)
            Dim start As Int32
            For i = 0 To Nleft
                PT(i).X = DS.Staging(0).S(MyN).SurfaceL(i).X
                PT(i).Y = Zin
            Next
            start = Nleft + 1
            For i = start To Nleft + 1 + Nright
                PT(i).X = DS.Staging(0).S(MyN).SurfaceR(i - start).X
                PT(i).Y = Zin2
            Next
            If DS.UseRightWall = True Then
                start = Nright + Nleft + 1 + 1
                For i = start To N
                    PT(i).X = DS.Staging(1).S(MyN).SurfaceR(i - start).X
                    PT(i).Y = ELin
                Next
            End If
            UseAllStages = False
            ' Called with -1 instead of the stage count that the geometry lines pass.
            ResetPropertyNamesIndexST(-1)
L0:
        End Sub

        ''' <summary>
        ''' Yval must have at least as many entries as Xval, since both are read up to Xval's upper
        ''' bound.
        ''' </summary>
        Public Sub GenerateFromXYvalues(ByRef Xval() As Double,
                                        ByRef Yval() As Double,
                                        ByRef UseXminXmax As Boolean,
                                        ByRef Xmin As Double,
                                        ByRef Xmax As Double)
            Dim i, N, start, Nleft, Nright As Int32
            Dim ELin1, ELin2 As Double
            N = Xval.GetUpperBound(0)
            ReDim PT(N)
            For i = 0 To N
                PT(i).X = Xval(i)
                PT(i).Y = Yval(i)
            Next
            ' The end checks below treat PT(0) and PT(N) as the two ends of the line.
            Sort()
            If UseXminXmax = True Then
                ' A line that already reaches or passes Xmin is left as it is; it is not trimmed.
                If PT(0).X > Xmin Then
                    ' Example with Xmin=0: a first point at X=2 gets a new point (0, its Y)
                    ' inserted before it, while a first point at X=0.3 is simply moved to X=0.
                    If PT(0).X > Xmin + 0.5 Then 'This prevents having a sublayer of thickness less than 0.5 m
                        'extend the layer
                        ELin1 = PT(0).Y
                        InsertPoint(Me, 0, Xmin, ELin1)
                    Else
                        PT(0).X = Xmin
                    End If
                End If
                ' Read again because InsertPoint may have added a point.
                N = PT.GetUpperBound(0)
                If PT(N).X < Xmax Then
                    ' Mirror of the left end: a gap over 0.5 appends a point at Xmax with the last
                    ' Y, a smaller gap moves the last point onto Xmax.
                    If PT(N).X < Xmax - 0.5 Then
                        ELin1 = PT(N).Y
                        ReDim Preserve PT(N + 1)
                        PT(N + 1).X = Xmax
                        PT(N + 1).Y = ELin1
                    Else
                        PT(N).X = Xmax
                    End If
                End If
            End If
        End Sub
        ''' <summary>
        ''' Copies point by point into a new PT sized to match MyDP.
        ''' </summary>
        Public Sub GenerateFromDpoints(ByRef MyDP() As ModMain.Dpoint)
            Dim i, N As Int32
            N = MyDP.GetUpperBound(0)
            ReDim PT(N)
            For i = 0 To N
                PT(i).X = MyDP(i).X
                PT(i).Y = MyDP(i).Y
            Next
        End Sub
        Public Sub PassToDpoints(ByRef MyDP() As ModMain.Dpoint)
            Dim i, N As Int32
            N = PT.GetUpperBound(0)
            ' ReDim replaces the caller's array through ByRef, so MyDP ends with exactly as many
            ' points as PT.
            ReDim MyDP(N)
            For i = 0 To N
                MyDP(i).X = PT(i).X
                MyDP(i).Y = PT(i).Y
            Next
        End Sub

        ''' <summary>
        ''' Makes MEL a two-point line from (Xbase, Zbase) along slope tan(AngleRAD) to where it
        ''' meets the ground profile Xground/Zground, and returns whether that meeting point was
        ''' found.
        ''' </summary>
        Public Function Generate_SurfaceFromAngleAndPoint(
        ByRef MEL As SurfaceLine,
        ByRef AngleRAD As Double,
        ByRef Xbase As Double,
        ByRef Zbase As Double,
        ByRef Xground() As Double,
        ByRef Zground() As Double) As Boolean
            ' Any error jumps to the return, which yields DetectionPossible as far as it was set,
            ' False if the search never returned.
            On Error GoTo L0
            ReDim MEL.PT(1)
            Dim DetectionPossible As Boolean
            Dim DetectRight As Boolean = True
            Dim tan As Double = Math.Tan(AngleRAD)

            ' A negative slope searches to the left of the start point; zero or a positive slope
            ' searches to the right.
            If tan < 0 Then
                DetectRight = False
            End If
            MEL.PT(0).X = Xbase
            MEL.PT(0).Y = Zbase
            ' MEL.PT(1) is passed as the output point of the search.
            DetectionPossible = MOD_Stages.Find_Line_SurfaceIntersectionFromPoint(MEL.PT(0).X, MEL.PT(0).Y, tan, MEL.PT(1).X, MEL.PT(1).Y, Xground, Zground, DetectRight, 0, 0)
            If DetectionPossible = True Then
                MEL.ReverseIfRequired()
            End If
L0:
            Return DetectionPossible
        End Function


        Public Sub ModifyUnits(ByRef U As ModMain.UnitConversion, ByVal DoRound As Boolean)
            Dim i, N As Int32

            ' Scales every coordinate by the length factor U.L and then optionally rounds to U.rL
            ' decimal places; an unallocated PT makes both loops throw, and both exceptions are
            ' swallowed.
            Try
                N = PT.GetUpperBound(0)
                For i = 0 To N
                    PT(i).X *= U.L
                    PT(i).Y *= U.L
                Next
            Catch ex As Exception

            End Try
            If DoRound = True Then
                Try
                    For i = 0 To N
                        PT(i).X = Math.Round(PT(i).X, U.rL)
                        PT(i).Y = Math.Round(PT(i).Y, U.rL)
                    Next
                Catch ex As Exception

                End Try
            End If

        End Sub

    End Class

    Public Clusters() As Cluster

    ''' <summary>
    ''' Remaps each boring's layer soil numbers after the soil table changes: OriginalSoilNumbers(k)
    ''' holds the old number of new soil k, so a layer with old number s receives the k where they
    ''' match.
    ''' </summary>
    Public Sub UpdateBoringsforNewSoils(ByVal OriginalSoilNumbers As List(Of Integer),
                                        ByRef P3 As MOD_3D_Project.Project3D_Deep)
        Dim c, s, snewVal As Int32
        Dim Rep As String = ""
        Dim ListNumbers As New List(Of Int32)
        Dim LL As MOD_BoringClass.SoilLayer

        ListNumbers.AddRange(OriginalSoilNumbers)
        ' 0 is added so that layers with soil index 0 survive the removal pass below.
        ListNumbers.Add(0)
        For b As Integer = 1 To Nborings
            ' A boring with a single layer entry gets a ground layer at its Z with soil 1 and OCR
            ' 1, so MyLayers(1) exists for the steps below.
            If P3.Borings(b).MyLayers.Count = 1 Then
                LL = New MOD_BoringClass.SoilLayer
                LL.EL = P3.Borings(b).Z
                LL.LayerIndx = 1
                LL.OCR = 1.0
                P3.Borings(b).MyLayers.Add(LL)
            End If
            'Layer 1 is the ground surface.
            Dim MyEL As Double = P3.Borings(b).MyLayers(1).EL

startup:
            ' Removing an item invalidates the For Each enumerator, so after each removal the scan
            ' restarts from the first layer.
            For Each lay In P3.Borings(b).MyLayers
                ' The check uses the old soil numbers, before any remapping.
                If ListNumbers.Contains(lay.LayerIndx) = False Then
                    P3.Borings(b).MyLayers.Remove(lay)
                    GoTo startup
                End If
            Next
            If P3.Borings(b).Nlayers() >= 1 Then
                For c = 1 To P3.Borings(b).Nlayers()
                    'Update the soil
                    s = P3.Borings(b).MyLayers(c).LayerIndx
                    ' If no new soil carries this old number, the layer keeps its old index.
                    For snewVal = 1 To MODsoils.Nsoils
                        If s = OriginalSoilNumbers(snewVal) Then
                            P3.Borings(b).MyLayers(c).LayerIndx = snewVal
                            Rep += "Boring " & b & " Layer " & c & ", Type= " & s & "  matched to Orig. Soil Number " & OriginalSoilNumbers(snewVal) & vbNewLine
                            Exit For
                        End If
                    Next
                Next
            Else
                If P3.Borings(b).MyLayers.Count = 1 Then
                    P3.Borings(b).MyLayers.Add(New MOD_BoringClass.SoilLayer)
                    c = 1
                End If
                P3.Borings(b).MyLayers(c).LayerIndx = 1
                P3.Borings(b).MyLayers(c).OCR = 1.0
                P3.Borings(b).MyLayers(c).Ko = P3.Soils(1).KoNC * Math.Pow(P3.Borings(b).MyLayers(1).OCR, P3.Soils(1).nOCR)
                Rep += "Boring " & b & " Layer " & c & ", Type= " & s & "  replaced with soil type 1, 1 Layer only in boring." & vbNewLine
            End If
            ' Removals may have moved a different layer into position 1, so the saved ground
            ' elevation is written back.
            P3.Borings(b).MyLayers(1).EL = MyEL 'Readjust the ground surface level.
            'Need to adjust K0 if the OCR is changed. 
            For c = 1 To P3.Borings(b).Nlayers()
                ' Ko = KoNC * OCR^nOCR of the layer's remapped soil; e.g. KoNC=0.5, OCR=4 and
                ' nOCR=0.5 give Ko=1.0.
                P3.Borings(b).MyLayers(c).Ko = P3.Soils(P3.Borings(b).MyLayers(c).LayerIndx).KoNC * Math.Pow(P3.Borings(b).MyLayers(c).OCR, P3.Soils(P3.Borings(b).MyLayers(c).LayerIndx).nOCR)
            Next
        Next b
    End Sub
    Public Function CompareBorings(ByRef MyB1 As MOD_BoringClass.Boring,
                                   ByRef MyB2 As MOD_BoringClass.Boring) As Boolean
        ' Returns whatever Boring.Equals decides, which is reference equality unless Boring
        ' overrides it.
        CompareBorings = MyB1.Equals(MyB2)
    End Function

    ''' <summary>
    ''' Builds the auto ground-surface polyline in MyS.Px/Pz from layer 1 of each boring sorted by
    ''' X, clipped to the project's Left and Right limits; with IsAuto False only the flag is
    ''' stored.
    ''' </summary>
    Public Sub DetermineSurface(ByRef MyS As ModBorings.Surface,
                                ByVal IsAuto As Boolean,
                                ByRef MyW As MOD_WallTemplate.WallInstance,
                                ByVal MyG As MODgraphs.GraphSetting,
                                ByRef MyI As MODprojectInfo.ProjectInformation,
                                ByVal MyB As List(Of MOD_BoringClass.Boring))
        Dim n As Int32 = MyB.Count - 1
        Dim i, j As Int32
        Dim BC As New List(Of MOD_BoringClass.Boring)
        MyB.Item(0).CopyTo(MyB, BC)
        MyB.Item(0).SortBoringListBasedOnX(BC)

        MyS.IsAuto = IsAuto
        Dim NP, j1, j2 As System.Int32
        ' Any exception is swallowed, leaving Px and Pz as far as they had been built.
        Try

            j = 0
            If MyS.IsAuto = True Then
                NP = 1 + n + 2
                ReDim MyS.Px(j), MyS.Pz(j)
                j = 0

                MyS.Px(j) = MyI.Left
                ' The left end takes the elevation of BC item 1, the first boring the loop reads;
                ' item 0 is never used as a boring point.
                MyS.Pz(j) = BC.Item(1).MyLayers.Item(1).EL
                For i = 1 To n
                    ' Only borings strictly inside Left..Right become breakpoints. Example:
                    ' Left=0, Right=50 and borings at X=10, 30, 60 give points at 0, 10, 30 and
                    ' 50, the 50 taking the elevation of the boring at 30.
                    If BC.Item(i).X > MyI.Left And BC.Item(i).X < MyI.Right Then
                        j += 1
                        ReDim Preserve MyS.Px(j)
                        ReDim Preserve MyS.Pz(j)
                        MyS.Px(j) = BC.Item(i).X
                        MyS.Pz(j) = BC.Item(i).MyLayers.Item(1).EL
                        j2 = i
                    End If
                Next
                j += 1
                ReDim Preserve MyS.Px(j)
                ReDim Preserve MyS.Pz(j)
                MyS.Px(j) = MyI.Right
                ' j2 is the last boring kept; Math.Max falls back to item 1 when no boring lay
                ' inside the limits.
                MyS.Pz(j) = BC.Item(Math.Max(j2, 1)).MyLayers.Item(1).EL
            End If
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Same construction as DetermineSurface for the top of layer Nlayer, then splices the wall
    ''' into the segment that contains MyW.X.
    ''' </summary>
    Public Sub DetermineLayerLines(ByRef MyS As ModBorings.Surface,
                                   ByVal IsAuto As Boolean,
                                   ByVal Nlayer As Integer,
                                   ByRef MyW As MOD_WallTemplate.WallInstance,
                                   ByVal MyG As MODgraphs.GraphSetting,
                                   ByRef MyI As MODprojectInfo.ProjectInformation,
                                   ByVal MyB As List(Of MOD_BoringClass.Boring))
        Dim n As Int32 = MyB.Count - 1
        Dim i, j As Int32
        Dim BC As New List(Of MOD_BoringClass.Boring)
        MyB.Item(0).CopyTo(MyB, BC)
        MyB.Item(0).SortBoringListBasedOnX(BC)

        MyS.IsAuto = IsAuto
        Dim NP, j1, j2, k, m As System.Int32
        Try

            j = 0
            If MyS.IsAuto = True Then
                NP = 1 + n + 2
                ReDim MyS.Px(j), MyS.Pz(j)
                j = 0

                MyS.Px(j) = MyI.Left
                MyS.Pz(j) = BC.Item(1).MyLayers.Item(Nlayer).EL
                For i = 1 To n
                    If BC.Item(i).X > MyI.Left And BC.Item(i).X < MyI.Right Then
                        j += 1
                        ReDim Preserve MyS.Px(j)
                        ReDim Preserve MyS.Pz(j)
                        MyS.Px(j) = BC.Item(i).X
                        MyS.Pz(j) = BC.Item(i).MyLayers.Item(Nlayer).EL
                        j2 = i

                    End If
                Next
                j += 1
                ReDim Preserve MyS.Px(j)
                ReDim Preserve MyS.Pz(j)
                MyS.Px(j) = MyI.Right
                ' There is no fallback here as in DetermineSurface: with no boring inside the
                ' limits, j2 stays 0 and item 0's elevation is used.
                MyS.Pz(j) = BC.Item(j2).MyLayers.Item(Nlayer).EL

                ' Two more points are needed, so the new upper bound is j+2.
                NP = j + 2
                For i = 0 To j - 1
                    ' Only the first segment whose half-open range from Px(i) up to Px(i+1) holds
                    ' the wall X is changed; a wall outside every segment leaves the line as it
                    ' is.
                    If MyW.X >= MyS.Px(i) And MyW.X < MyS.Px(i + 1) Then
                        ReDim Preserve MyS.Px(NP)
                        ReDim Preserve MyS.Pz(NP)
                        ' Shifts the points from i+1 to j up by two places, walking downward so no
                        ' value is overwritten before it is copied.
                        For k = NP To i + 3 Step -1
                            MyS.Px(k) = MyS.Px(k - 2)
                            MyS.Pz(k) = MyS.Pz(k - 2)
                        Next

                        MyS.Px(i + 1) = MyW.X
                        MyS.Px(i + 2) = MyW.X + MyW.W()
                        ' Pz(i+3) is the former right neighbour, so this is the slope of the
                        ' original segment. Example: (0,10) to (20,6) with wall X=5 and width 2
                        ' gives slope -0.2 and Pz=9 at both X=5 and X=7.
                        Dim slope As Double = (MyS.Pz(i + 3) - MyS.Pz(i)) / (MyS.Px(i + 3) - MyS.Px(i))
                        MyS.Pz(i + 1) = MyS.Pz(i) + slope * (MyS.Px(i + 1) - MyS.Px(i))
                        ' Keeps the line level across the wall width.
                        MyS.Pz(i + 2) = MyS.Pz(i + 1)
                        Exit For
                    End If
                Next

            End If


        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Fills MyS(1) to MyS(Nl) with the lines of layers 1 to Nl, then MyS(Nl+1) with a copy of the
    ''' last layer line lowered to MyI.Bottom; MyS(0) is not touched.
    ''' </summary>
    Public Sub DetermineLayersToBeRemoved(ByRef MyS() As ModBorings.Surface,
                                          ByVal IsAuto As Boolean,
                                          ByRef MyW As MOD_WallTemplate.WallInstance,
                                          ByVal MyG As MODgraphs.GraphSetting,
                                          ByRef MyI As MODprojectInfo.ProjectInformation,
                                          ByVal MyB As List(Of MOD_BoringClass.Boring))

        ' The layer count comes from boring item 1 only, and every boring in MyB is then read up
        ' to this many layers, so each needs at least that many.
        Dim Nl As Int32 = MyB.Item(1).MyLayers.Count - 1
        ReDim Preserve MyS(Nl + 1)
        ReDim Preserve MyS(Nl + 1)
        For i As Integer = 1 To Nl
            DetermineLayerLines(MyS(i), True, i, MyW, MyG, MyI, MyB)
        Next
        DetermineLayerLines(MyS(Nl + 1), True, Nl, MyW, MyG, MyI, MyB)
        For i As Integer = 0 To MyS(Nl + 1).Px.GetUpperBound(0)
            ' Keeps the X breakpoints, wall step included, but puts every point at the project
            ' bottom.
            MyS(Nl + 1).Pz(i) = MyI.Bottom
        Next i

    End Sub
    ''' <summary>
    ''' Returns the last layer whose top EL is at or above EL; with tops 10, 5 and 0, an EL of 3
    ''' gives 2, -5 gives 3, and 12, above every top, keeps the default 1.
    ''' </summary>
    Public Function LayerIndexAtEL(ByRef B As MOD_BoringClass.Boring,
                            ByRef EL As Double) As Int32
        Dim j As Int32 = 1
        Dim Nlayers = B.Nlayers()
        For i As Integer = 1 To Nlayers
            If EL <= B.MyLayers.Item(i).EL Then
                j = i
            End If
        Next i
        Return j
    End Function
    ''' <summary>
    ''' Remaps each design section's layer-line soil index against OriginalSoilNumbers, then has
    ''' each soil zone and each stone column's zone remap its own indexes.
    ''' </summary>
    Public Sub UpdateLayerLinesforNewSoils(ByVal OriginalSoilNumbers As List(Of Integer),
                                         ByRef DS() As MOD_DesignSectionClass.DesignSection,
                                         ByRef Soils As List(Of MODsoils.Soil))

        Dim Rep As String = ""
        Dim i, j, NewIndex, Oindex As Int32
        For i = 0 To DS.GetUpperBound(0)
            If DS(i).LayerLines.Count = 0 Then
            Else
                For j = 0 To DS(i).LayerLines.Count - 1
                    Oindex = DS(i).LayerLines(j).Index
                    ' Searches new indexes 1 to Soils.Count-1, so OriginalSoilNumbers must have at
                    ' least Soils.Count entries.
                    For NewIndex = 1 To Soils.Count - 1
                        If Oindex = OriginalSoilNumbers(NewIndex) Then
                            DS(i).LayerLines(j).Index = NewIndex
                            Rep += "DS " & i & " Layer line " & j & ", Type= " & Oindex & "  matched to Orig. Soil Number " & OriginalSoilNumbers(NewIndex) & vbNewLine
                            ' Skips the fallback below once a match is found.
                            GoTo L1
                        End If
                    Next
                    ' Unlike the boring update, an unmatched layer line is set to soil 1 instead
                    ' of keeping its old index.
                    DS(i).LayerLines(j).Index = 1
                    Rep += "DS" & i & " Layer line " & j & ", Type= " & Oindex & "  replaced with soil type 1, 1 Layer only." & vbNewLine
L1:
                Next j
            End If
            Dim Sz As MOD_SoilZone.SoilZone
            For Each Sz In DS(i).SoilZones
                Sz.MatchSoilIndexes(OriginalSoilNumbers)
            Next
            Dim SC As MOD_StoneColumn.StoneColumn
            For Each SC In DS(i).StoneColumns
                SC.MyZone.MatchSoilIndexes(OriginalSoilNumbers)
            Next
        Next i


    End Sub

End Module
End Namespace
