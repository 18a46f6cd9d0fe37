' Builds plan-view geometry for a 3D project. It recomputes a rectangular world perimeter around
' one or more wall perimeters, fills strut and anchor records, and generates wales with spaced
' supports along a wall perimeter. Node coordinates sit in two shared lists: NN holds fixed nodes
' and NV holds variable nodes. Each perimeter point chooses its list through IsVAR and its index
' through N1, and Gen3D_SetXYCoordFromPerimeterNode is the common reader for that lookup. The list
' overload of the resize routine hands the one-perimeter case to the single overload, and the
' support generator relies on Define_Anchor3D and Define_Strut3D to fill each new element.
Imports System.Math
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MOD_Draw2DPlan

Namespace DEEPEX2014
Partial Module MOD_3D_Wizard


    Partial Class WizardDeepEX3D
        ''' <summary>
        ''' Fits Pworld to a four-corner rectangle around PERwall. It takes the plan bounding box of
        ''' the wall nodes, pads it, and snaps it to multiples of 10. It then writes the corners
        ''' into Pworld's existing nodes and appends new variable nodes for any corners that are
        ''' missing.
        ''' </summary>
        Public Shared Sub Gen3D_ResizeWorldPerimeter(ByRef NV As List(Of NODE_VAR), ByRef NN As List(Of NODE), ByRef PERwall As Perimeter3D, ByRef Pworld As Perimeter3D, ByRef MyI As ProjectInformation)
            ' An empty wall perimeter leaves Pworld untouched.
            If PERwall.PTS.Count = 0 Then Exit Sub
            Dim xmin As Double, ymin As Double, xmax As Double, ymax As Double
            Dim iNode As Integer
            ' The box is seeded from node 0, so min and max start at a real point rather than at
            ' zero.
            Gen3D_SetXYCoordFromPerimeterNode(0, PERwall, NN, NV, xmin, ymin)
            xmax = xmin
            ymax = ymin
            Dim N As Integer = PERwall.PTS.Count - 1
            If N > 0 Then
                Dim xx As Double, yy As Double
                For iNode = 1 To N
                    Gen3D_SetXYCoordFromPerimeterNode(iNode, PERwall, NN, NV, xx, yy)
                    xmin = Min(xx, xmin)
                    ymin = Min(yy, ymin)
                    xmax = Max(xx, xmax)
                    ymax = Max(yy, ymax)
                Next iNode
            End If

            ' The padding is 150 when UnitSystem is 1 or lower and 50 otherwise.
            Dim Radius As Double = 150
            If MyI.UnitSystem > 1 Then Radius = 50
            xmin += -Radius
            xmax += Radius
            ymin += -Radius
            ymax += Radius
            ' Int floors toward negative infinity, so every bound drops to the multiple of 10 at
            ' or below it. For example, xmin -37 padded to -187 becomes -190, and xmax 412 padded
            ' to 562 becomes 560, which trims up to 10 from the padding on the max side.
            xmin = Int(xmin / 10) * 10
            xmax = Int(xmax / 10) * 10
            ymax = Int(ymax / 10) * 10
            ymin = Int(ymin / 10) * 10
            ' Corners run (xmin,ymin), (xmin,ymax), (xmax,ymax), (xmax,ymin), going round the
            ' rectangle.
            Dim xn(3), yn(3) As Double
            xn(0) = xmin
            yn(0) = ymin
            xn(1) = xmin
            yn(1) = ymax
            xn(2) = xmax
            yn(2) = ymax
            xn(3) = xmax
            yn(3) = ymin
            ' N is the last corner that already has a node, capped at 3. It must be read before
            ' the resize below, because that resize changes the point count.
            N = Min(Pworld.PTS.Count - 1, 3)
            ' Pworld always ends with exactly four points, indices 0 to 3.
            Pworld.RedimPreservePointList(3)
            Pworld.Name = "World Perimeter"
            For iNode = 0 To N
                ' Moving an existing corner rewrites the shared node it refers to, so anything
                ' else using that node sees the new position.
                If Pworld.IsVAR(iNode) Then
                    NV(Pworld.N1(iNode)).X = xn(iNode)
                    NV(Pworld.N1(iNode)).Y = yn(iNode)
                Else
                    NN(Pworld.N1(iNode)).X = xn(iNode)
                    NN(Pworld.N1(iNode)).Y = yn(iNode)
                End If
                ' The offset of every reused corner is cleared, so the point sits exactly on its
                ' node.
                Pworld.PTS(iNode).OFF = 0
            Next iNode
            Dim iZ As Integer
            ' When Pworld had fewer than four points, the missing corners get freshly appended
            ' variable nodes and the point records are pointed at them by index and tag.
            If N < 3 Then
                iZ = 3
                Dim NV0 As Integer = NV.Count - 1
                Dim nn1 As Integer = NV0 + 3 - N
                For iNode = N + 1 To 3
                    NV.Add(New NODE_VAR(True))
                    Dim Node = NV.Count - 1
                    Pworld.PTS(iNode).IsVAR = True
                    Pworld.PTS(iNode).N1 = Node
                    Pworld.PTS(iNode).NodeTAG = NV(Node).TAG
                    NV(Node).X = xn(iNode)
                    NV(Node).Y = yn(iNode)
                    ' Each new node gets a one-element Z array copied from the first Z of NV(0),
                    ' so NV must already hold a node with a Z array.
                    NV(Node).Z = New Double(0) {}
                    NV(Node).Z(0) = NV(0).Z(0)
                Next iNode
            End If
        End Sub
        ''' <summary>
        ''' Fits Pworld around all the perimeters in PERS. The resize steps after the box are the
        ''' same as in the single-perimeter overload.
        ''' </summary>
        Public Shared Sub Gen3D_ResizeWorldPerimeter(ByRef NV As List(Of NODE_VAR), ByRef NN As List(Of NODE), ByRef PERS As List(Of Perimeter3D), ByRef Pworld As Perimeter3D, ByRef MyI As ProjectInformation)
            'roba fra Deepex3d - modulo fatto il 30/7/2015
            If PERS Is Nothing Then Exit Sub
            ' With a single perimeter, that perimeter is treated as the wall and the
            ' single-perimeter overload does the work.
            If PERS.Count - 1 = 0 Then
                Gen3D_ResizeWorldPerimeter(NV, NN, PERS(0), Pworld, MyI)
                Exit Sub
            End If
            Dim xmin As Double, ymin As Double, xmax As Double, ymax As Double
            Dim iNode, N As Integer, m As Integer, i As Integer
            ' The box is seeded from node 0 of PERS(1), and the loop reads perimeters from index 1
            ' and nodes from index 1. PERS(0) is the world perimeter itself (every caller passes
            ' Perimeters3D with Pworld = Perimeters3D(0)), so it is left out of the box.
            Gen3D_SetXYCoordFromPerimeterNode(0, PERS(1), NN, NV, xmin, ymin)
            xmax = xmin
            ymax = ymin
            ' Perimeters with no points, or with only one point, add nothing to the box.
            For i = 1 To PERS.Count - 1
                If PERS(i).PTS.Count = 0 Then Continue For
                N = PERS(i).PTS.Count - 1
                If N <= 0 Then Continue For
                Dim xx As Double, yy As Double
                For iNode = 1 To N
                    Gen3D_SetXYCoordFromPerimeterNode(iNode, PERS(i), NN, NV, xx, yy)
                    xmin = Min(xx, xmin)
                    ymin = Min(yy, ymin)
                    xmax = Max(xx, xmax)
                    ymax = Max(yy, ymax)
                Next iNode
            Next i
            ' Same padding and snapping as the single overload. For example, in a system with
            ' UnitSystem above 1, ymin 3 becomes -47 and then -50.
            Dim Radius As Double = 150
            If MyI.UnitSystem > 1 Then Radius = 50
            xmin += -Radius
            xmax += Radius
            ymin += -Radius
            ymax += Radius
            xmin = Int(xmin / 10) * 10
            xmax = Int(xmax / 10) * 10
            ymax = Int(ymax / 10) * 10
            ymin = Int(ymin / 10) * 10
            Dim xn(3), yn(3) As Double
            xn(0) = xmin
            yn(0) = ymin
            xn(1) = xmin
            yn(1) = ymax
            xn(2) = xmax
            yn(2) = ymax
            xn(3) = xmax
            yn(3) = ymin
            ' N counts the reusable corner nodes of Pworld before it is forced to four points.
            N = Min(Pworld.PTS.Count - 1, 3)
            Pworld.RedimPreservePointList(3)
            Pworld.Name = "World Perimeter"
            For iNode = 0 To N
                If Pworld.IsVAR(iNode) Then
                    NV(Pworld.N1(iNode)).X = xn(iNode)
                    NV(Pworld.N1(iNode)).Y = yn(iNode)
                Else
                    NN(Pworld.N1(iNode)).X = xn(iNode)
                    NN(Pworld.N1(iNode)).Y = yn(iNode)
                End If
                Pworld.PTS(iNode).OFF = 0
            Next iNode
            Dim iZ As Integer
            ' Missing corners are created as variable nodes, copying the first Z of NV(0).
            If N < 3 Then
                iZ = 3
                Dim NV0 As Integer = NV.Count - 1
                Dim nn1 As Integer = NV0 + 3 - N
                For iNode = N + 1 To 3
                    NV.Add(New NODE_VAR(True))
                    Dim Node = NV.Count - 1
                    Pworld.PTS(iNode).IsVAR = True
                    Pworld.PTS(iNode).N1 = Node
                    Pworld.PTS(iNode).NodeTAG = NV(Node).TAG
                    NV(Node).X = xn(iNode)
                    NV(Node).Y = yn(iNode)
                    NV(Node).Z = New Double(0) {}
                    NV(Node).Z(0) = NV(0).Z(0)
                Next iNode
            End If
        End Sub
        ''' <summary>
        ''' Reads the plan X and Y of point iNode of PER. It looks in NV when the point is variable
        ''' and in NN otherwise, with N1 giving the list index.
        ''' </summary>
        Public Shared Sub Gen3D_SetXYCoordFromPerimeterNode(ByRef iNode As Integer, ByRef PER As Perimeter3D, ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef x As Double, ByRef y As Double)
            ' A failing lookup is skipped rather than raised, so x and y may keep whatever values
            ' they held on entry. The bounding-box loops then reuse the previous node's
            ' coordinates.
            On Error Resume Next
            If PER.IsVAR(iNode) Then
                x = NV(PER.N1(iNode)).X
                y = NV(PER.N1(iNode)).Y
            Else
                x = NN(PER.N1(iNode)).X
                y = NN(PER.N1(iNode)).Y
            End If
        End Sub
        ''' <summary>
        ''' Replaces S with a new strut created through P3 and copies every argument into it.
        ''' OptSetTag is passed through to the constructor.
        ''' </summary>
        Public Shared Sub Define_Strut3D(ByRef S As Strut3DD, ByRef Name As String, ByRef OFF1 As Double, ByRef OFF2 As Double, ByRef UseWale1 As Boolean, ByRef UseWale2 As Boolean, ByRef WL1 As Integer, ByRef WL2 As Integer, ByRef SP_Index As Integer, ByRef N1 As Integer, ByRef N2 As Integer, ByRef MySpace As Double, ByRef nST As Integer, ByRef IsSectionType As Integer, ByRef OptSetTag As Boolean, ByRef P3 As Project3D_Deep)
            S = New Strut3DD(OptSetTag, P3)
            S.Name = Name
            S.OFFset1 = OFF1
            S.OFFset2 = OFF2
            S.SP_Index = SP_Index
            S.UseWaleN1 = UseWale1
            S.UseWaleN2 = UseWale2
            S.N1 = N1
            S.N2 = N2
            S.WL1_Index = WL1
            S.WL2_Index = WL2
            ' A wale index below 0 means no wale at that end, so no tag is looked up in
            ' P3.WaleSegments.
            If WL1 >= 0 Then S.WL1_TAG = P3.WaleSegments(WL1).Tag
            If WL2 >= 0 Then S.WL2_TAG = P3.WaleSegments(WL2).Tag
            S.S = MySpace
            S.StrutSectionType = IsSectionType
            ' Sizes the stage activity array to upper bound nST and keeps any existing entries.
            ReDim Preserve S.IsActive(nST)
        End Sub
        ''' <summary>
        ''' Fills an existing anchor in place; unlike Define_Strut3D it does not create the object.
        ''' SP_Index goes to TB_Index, and the wale indices go to WS_Index1 and WS_Index2.
        ''' </summary>
        Public Shared Sub Define_Anchor3D(ByRef S As Anchor3D, ByRef Name As String, ByRef OFF1 As Double, ByRef OFF2 As Double, ByRef ConnectToTypeStart1 As Integer, ByRef ConnectToTypeEnd1 As Integer, ByRef WL1 As Integer, ByRef WL2 As Integer, ByRef SP_Index As Integer, ByRef N1 As Integer, ByRef N2 As Integer, ByRef AutoGenB As Boolean, ByRef nST As Integer, OptionSetTAg As Boolean)
            S.Name = Name
            ' Only when asked does the anchor take its tag from the project-wide counter in
            ' Project3D.
            If OptionSetTAg Then S.SetTag(MOD_3D_Project.Project3D.CounterNextAnchor3D)
            S.Xoff1 = OFF1
            S.Xoff2 = OFF2
            S.TB_Index = SP_Index
            S.ConnectedAtStartType = ConnectToTypeStart1
            S.ConnectedAtEndType = ConnectToTypeEnd1
            S.N1 = N1
            S.N2 = N2
            S.WS_Index1 = WL1
            S.WS_Index2 = WL2
            S.AutoGEN = AutoGenB
            ' The activity array gets upper bound nST, one entry per stage index from 0 to nST.
            ReDim Preserve S.IsActive(nST)
        End Sub

        ''' <summary>
        ''' Generates wales along WP and then puts supports at points spaced along each new wale.
        ''' SUPtype 0 gives anchors and SUPtype 3 gives struts. The new elements are appended to
        ''' WLS, A3D and STR3D. Each element gets the caller's stage activity shifted forward by
        ''' MyN0 stages.
        ''' </summary>
        Public Shared Sub Gen3D_FullShapeWalesAndSupports(ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef WP As WallPerimeter, ByRef WLS As List(Of WaleSegment), ByRef iWL1 As Integer, ByRef iWaleSection As Integer, ByRef STR3D As List(Of Strut3DD), ByRef A3D As List(Of Anchor3D), ByRef SUPtype As Integer, ByRef MyN0 As Integer, ByRef nST As Integer, ByRef Z As Double, ByRef iSP As Integer, ByRef iWP As Integer, ByRef Xoff As Double, ByRef Space As Double, ByRef IsActive As Boolean(), ByRef NameChar As String _
                                                , ByRef Lfree As Double, ByRef Lfix As Double, ByRef Az As Double, ByRef iName As Integer, ByRef DS As DesignSection, ByRef StrutSectionType As Integer, ByRef UseHYDwale As Boolean, ByRef iHYDwale As Integer, ByRef P3 As Project3D_Deep)
            Dim nSG0, N, iSG, iOPT, iStr, i3D, i As Integer
            Dim n_A3D, n_STR3D As Integer
            Dim OPT(0) As Integer
            Dim OffArr() As Double
            N = -1
            nSG0 = WP.SEGS.Count - 1
            ' ny is the last stage index in the caller's IsActive. Every support activity array is
            ' later sized to ny + MyN0.
            Dim ny As Integer = IsActive.GetUpperBound(0)
            Try
                n_A3D = WLS.Count - 1
            Catch ex As Exception
                n_A3D = -1
            End Try
            ' When the wale list has more than one entry and iWL1 is 0, the existing wales are
            ' discarded. A positive iWL1 keeps them.
            If iWL1 < n_A3D And n_A3D > 0 Then
                If iWL1 > 0 Then  'mantieni parte delle wale
                Else
                    If iWL1 = 0 Then WLS.Clear() 'resetta la parte wale
                End If
            End If
            Dim nWAL1 As Integer
            Try
                ' nWAL1 is the wale count before generation, so wales from nWAL1 onward are
                ' exactly the ones made in this call.
                nWAL1 = WLS.Count
            Catch ex As Exception
                nWAL1 = 0
            End Try

            ' Appends the wales for this wall, with names built from NameChar plus an underscore.
            Gen3D_FullWalesForWall(WP, WLS, Z, iWaleSection, iWP, iSP, nST, MyN0, IsActive, NameChar & "_", iName, UseHYDwale, iHYDwale, P3, False, -1, -1)

            nSG0 = WLS.Count - 1 - nWAL1
            ' SUPtype 6 stops after the wales, so no supports are made.
            If SUPtype = 6 Then Exit Sub
            ReDim Preserve OPT(nSG0)
            Dim Nauto As Integer = -1
            ' First pass: OPT records, for each new wale, the last index of its support offsets,
            ' or -1 when no offsets could be found. Nauto is the largest of these values and sizes
            ' the rectangular offset table.
            For iSG = nWAL1 To WLS.Count - 1
                OPT(iSG - nWAL1) = -1
                Dim ok As Boolean = False
                ok = Gen3D_DetermineOffsetPointsAlongWale(WLS(iSG), NN, NV, Xoff, Space, OffArr)
                If ok Then
                    OPT(iSG - nWAL1) = OffArr.GetUpperBound(0)
                    Nauto = Max(Nauto, OPT(iSG - nWAL1))
                End If
            Next iSG
            If Nauto < 0 Then Exit Sub

            ' Second pass: the offsets are computed again and stored row by row. Rows shorter than
            ' Nauto leave their trailing cells at zero, but OPT keeps them from being read.
            n_STR3D = WLS.Count - 1 - nWAL1
            Dim Xoff_list(n_STR3D, Nauto) As Double
            For iSG = nWAL1 To WLS.Count - 1
                If OPT(iSG - nWAL1) < 0 Then Continue For
                If Gen3D_DetermineOffsetPointsAlongWale(WLS(iSG), NN, NV, Xoff, Space, OffArr) Then
                    For iOPT = 0 To OPT(iSG - nWAL1)
                        Xoff_list(iSG - nWAL1, iOPT) = OffArr(iOPT)
                    Next iOPT
                End If
            Next iSG


            Dim NSTR, NA3D As Integer
            Try
                NSTR = STR3D.Count - 1
            Catch ex As Exception
                NSTR = -1
            End Try
            Try
                NA3D = A3D.Count - 1
            Catch ex As Exception
                NA3D = -1
            End Try
            Dim NameS As String
            i3D = -1
            ' Support names use a single running counter over all wales. For example, two wales
            ' with three offsets each give NameChar followed by 0 to 5.
            For iSG = 0 To Xoff_list.GetUpperBound(0)
                If OPT(iSG) < 0 Then Continue For
                For iOPT = 0 To OPT(iSG)
                    If OPT(iSG) < 0 Then Continue For
                    Select Case SUPtype
                        Case 0 ' ancoraggi
                            NA3D += 1 : i3D += 1
                            A3D.Add(New Anchor3D(False, P3))
                            NA3D = A3D.Count - 1
                            ' The anchor starts at the offset being placed and ends at the wale's
                            ' first offset. Both ends refer to the same wale and to its N1 node.
                            Define_Anchor3D(A3D(NA3D), NameChar & i3D, Xoff_list(iSG, iOPT), Xoff_list(iSG, 0), 1, 0 _
                                            , nWAL1 + iSG, nWAL1 + iSG, iSP, WLS(nWAL1 + iSG).N1, WLS(nWAL1 + iSG).N1 _
                                            , False, ny + MyN0, True)

                            A3D(NA3D).StartWalerTag = WLS(nWAL1 + iSG).Tag : A3D(NA3D).X_START.Z = WLS(nWAL1 + iSG).Z
                            A3D(NA3D).ConnectedAtStartType = 1
                            A3D(NA3D).Lfree = Lfree
                            A3D(NA3D).Lfix = Lfree
                            A3D(NA3D).Lfix = Lfree : A3D(NA3D).angleZ = Az : A3D(NA3D).AutoAngle = True
                            A3D(NA3D).UserActive = True
                            ' Lfix is written several times above, and this value from the design
                            ' section's support is the one that remains.
                            A3D(NA3D).Lfix = DS.Supports(iSP).Lfix
                            ' With ny = 2 and MyN0 = 1, the array has indices 0 to 3. Index 0 is
                            ' false and indices 1 to 3 copy IsActive(0) to IsActive(2).
                            For iStr = 0 To ny
                                A3D(NA3D).IsActive(iStr + MyN0) = IsActive(iStr)
                            Next iStr
                            If MyN0 > 0 Then
                                For iStr = 0 To MyN0 - 1
                                    A3D(NA3D).IsActive(iStr) = False
                                Next iStr
                            End If

                        Case 3 ' strut
                            NSTR += 1 : i3D += 1
                            STR3D.Add(New Strut3DD(False, P3))
                            NSTR = STR3D.Count - 1
                            ' A strut uses the wale at its first end only; UseWale2 is false. Its
                            ' spacing is Space, and its tag comes from the project counter.
                            Define_Strut3D(STR3D(NSTR), NameChar & i3D, Xoff_list(iSG, iOPT), Xoff_list(iSG, 0), True, False, nWAL1 + iSG, nWAL1 + iSG, iSP _
                                            , WLS(nWAL1 + iSG).N1, WLS(nWAL1 + iSG).N1, Space, ny + MyN0, StrutSectionType, True, P3)
                            STR3D(NSTR).GENERALTYPE = 0
                            ' Luser takes the free length Lfree, and AngleZ takes the given plan
                            ' angle Az.
                            STR3D(NSTR).Luser = Lfree : STR3D(NSTR).AngleZ = Az
                            STR3D(NSTR).UserActive = True
                            For iStr = 0 To ny
                                STR3D(NSTR).IsActive(iStr + MyN0) = IsActive(iStr)
                            Next iStr
                            If MyN0 > 0 Then
                                For iStr = 0 To MyN0 - 1
                                    STR3D(NSTR).IsActive(iStr) = False
                                Next iStr
                            End If
                    End Select
                Next iOPT
            Next iSG

        End Sub
    End Class


End Module
End Namespace
