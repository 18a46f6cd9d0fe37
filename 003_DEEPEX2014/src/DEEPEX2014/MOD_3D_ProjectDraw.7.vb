' Draws anchors, tiebacks and rakers onto a plan-view Graphics surface. DrawPlan_3DAnchors chooses
' which anchors to draw, by stage activity and optionally by depth. It then sends each one down
' one of four paths: ties drawn between two separate perimeters, copies repeated at a spacing
' along one straight wale, copies repeated on every segment of a wall perimeter, or a single
' DrawPlan call. DrawPlan_Raker draws one or two raker members through DrawPlan_Beam, adds
' contact, unbraced-length and prestress marks, and for double members calls
' DrawPlan_StrutFlangeBracesDoubleStrut to zig-zag braces between the pair. Option Strict Off lets
' Double results fall into Integer and Point fields with banker's rounding.
Option Strict Off
Option Explicit On

Namespace DEEPEX2014
    Partial Module MOD_3D_ProjectDraw

        Partial Public Class ProjectPlanDraw

            ''' <summary>
            ''' Draws the plan symbols of every anchor that should show at stage MyN. Errors are
            ''' caught per anchor, so a bad anchor is skipped and the rest still draw, and an outer
            ''' Try swallows anything else. The anchor list MySP drives the normal path, but the
            ''' zoom-extends path reads P3.Anchors3D instead.
            ''' </summary>
            Public Shared Sub DrawPlan_3DAnchors(ByRef g As System.Drawing.Graphics, ByRef MyN As Integer, ByRef MySP As List(Of Anchor3D), ByRef MyTBS() As Tieback,
                                                 ByRef DS() As DesignSection, ByRef WP As List(Of WallPerimeter), ByRef WS As List(Of WaleSegment), ByRef NN As List(Of NODE), ByRef MyStage As Integer, ByRef Xo As Integer, ByRef Yo As Integer,
                                                 ByRef MyG As GraphSetting, ByVal MyI As ProjectInformation, ByRef NV As List(Of NODE_VAR), ByRef MyDrawResults() As Boolean, ByRef OptShowAll As Boolean,
                                                 ByRef Zlowest As Double, ByRef P3 As Project3D_Deep, ByRef OptShowZoomExtends As Boolean)

                Dim i As Integer
                Dim nSEG As NODE = New NODE(False), nSEGv As NODE = New NODE(False)
                Dim nSEG2 As NODE = New NODE(False), nSEG2v As NODE = New NODE(False)
                Dim s As Double, L1 As Double, l2 As Double
                Dim Istresses As Boolean
                Dim IENDS As Integer
                Dim Key1 As Integer, Key2 As Integer, SPi_id As Integer
                Dim DSi_id As Integer, WPi_id As Integer
                Dim CL As Integer
                Dim RBL As Integer
                Dim Key3 As Integer, Key4 As Integer
                Dim MyS As Double 'Rebar
                Dim dM As Double, D As Double
                Dim MyRB As Rebar
                Dim Rot As Integer
                Dim zCurrentDepth As Integer
                ' Depth tolerance used only when OptShowAll is False, to keep anchors whose start
                ' depth is near Zlowest.
                Dim ViewingHeight As Double = P3.ViewingHeight
                '------------------------------------------------
                Dim x1() As Double, y1() As Double, z1() As Double
                Dim x2() As Double, y2() As Double, z2() As Double
                Dim xCOMMON1() As Double, yCOMMON1() As Double
                Dim xREBAR2() As Double, yREBAR2() As Double, zREBAR2() As Double
                'Array2
                Dim xREBAR3() As Double, yREBAR3() As Double, zREBAR3() As Double
                Dim xCOMMON2() As Double, yCOMMON2() As Double
                Dim xREBAR4() As Double, yREBAR4() As Double, zREBAR4() As Double
                Dim j As Integer
                Try
                    Dim DragA1 As Double, DragA2 As Double
                    Dim k As Integer, L As Integer, M As Integer
                    Dim SLACK1 As Double, SLACK2 As Double
                    Dim S1 As Double, S2 As Double

                    Dim NP As Integer
                    ' An empty MySP gives NP = -1, so the normal loop draws nothing.
                    NP = MySP.Count - 1

                    Dim iDS1 As Integer, iWP1 As Integer, iSP1 As Integer
                    Dim iDS2 As Integer, iWP2 As Integer, iSP2 As Integer
                    Dim bDrawThis As Boolean
                    Dim WSx1 As Integer, WSx2 As Integer
                    Dim WPi1 As Integer, WPi2 As Integer
                    Dim DSi1 As Integer, DSi2 As Integer
                    Dim SEGx As Integer, LastSEG As Integer
                    Dim Px1() As Double, Py1() As Double, Path1_LD As Double
                    Dim Px2() As Double, Py2() As Double, Path2_LD As Double
                    Dim nX As Integer, nY As Integer, SP_i As Integer
                    Dim Jz As Integer, Ko As Integer
                    Dim Xoffset As Double, Yoffset As Double
                    Dim MyN2 As Integer
                    Dim xPath1() As Double, i1 As Integer
                    Dim yPath1() As Double, j1 As Integer
                    Dim xPath2() As Double, i2 As Integer
                    Dim yPath2() As Double, j2 As Integer
                    Dim NS_Spacing As Double
                    Dim NS_interval As Double

                    Dim SLK1() As Double, SLK2() As Double
                    Dim xSLK1() As Double, ySLK1() As Double
                    Dim xSLK2() As Double, ySLK2() As Double
                    Dim arrayLEN As Integer
                    Dim TB_id As Integer
                    Dim A3 As Anchor3D
                    '-----------------------------------------------------------------------------------------
                    'Draw ALL ACTIVE SUPPORTS
                    If OptShowZoomExtends Then
                        ' Zoom-extends ignores MySP, OptShowAll and Zlowest and draws every
                        ' visible 3D anchor once, with index 0.
                        For Each SP_i In P3.Anchors3DVisible
                            A3 = P3.Anchors3D(SP_i)
                            ' Clamps the stage to the last stored activity entry, so later stages
                            ' reuse the final state instead of reading past the array: with
                            ' IsActive(0..3) and MyN = 6, MyN2 = 3.
                            MyN2 = Math.Min(MyN, UBound(A3.IsActive))
                            If A3.IsActive(MyN2) Then
                                A3.DrawPlan(g, MyTBS, DS, NN, 0, WS, MyN, Xo, Yo, MyG, MyI, MyN2, MyDrawResults, WP, P3)
                            End If
                        Next
                    Else
                        'DRAW ACTIVE ANCHOR DEADMAN FACE PLATE----ANCHOR to WALL-----------------------------------------------------
                        For j = 0 To NP
                            Dim bDrawMe As Boolean = True
                            ' SupportIsActive decides stage activity from the wall perimeters,
                            ' wale segments and design sections; inactive anchors are skipped
                            ' before any depth check.
                            bDrawMe = MySP(j).SupportIsActive(MyN, WP, WS, DS)
                            If bDrawMe = False Then Continue For
                            If OptShowAll = False Then
                                ' With OptShowAll off, an anchor draws only when
                                ' VAL_IsWithinTolerance accepts its start Z against Zlowest with
                                ' ViewingHeight as the tolerance; otherwise it is skipped.
                                If VAL_IsWithinTolerance(MySP(j).X_START.Z, Zlowest, ViewingHeight) Then
                                    bDrawMe = True
                                Else
                                    Continue For
                                End If
                            End If
                            ' Per-anchor guard: any index or conversion failure below abandons
                            ' only this anchor.
                            Try
                                If MySP(j).UseWale1() And MySP(j).UseWale2() And MySP(j).AutoGEN Then
                                    If MySP(j).WS_Index1 <> MySP(j).WS_Index2 Then
                                        If WS(MySP(j).WS_Index1).UseWallSegment And WS(MySP(j).WS_Index2).UseWallSegment Then
                                            If WP(WS(MySP(j).WS_Index1).WP_Index).UsePerimeterOnly And WP(WS(MySP(j).WS_Index2).WP_Index).UsePerimeterOnly Then
                                                If WP(WS(MySP(j).WS_Index1).WP_Index).PER_Index <> WP(WS(MySP(j).WS_Index2).WP_Index).PER_Index Then
                                                    ' Turns each perimeter at stage MyN into x, y, z
                                                    ' point arrays, giving the two paths the ties run
                                                    ' between.
                                                    PassPerimeter3D_ToPoints(MyN, P3.Perimeters3D(WP(WS(MySP(j).WS_Index1).WP_Index).PER_Index), NN, NV, x1, y1, z1)
                                                    PassPerimeter3D_ToPoints(MyN, P3.Perimeters3D(WP(WS(MySP(j).WS_Index2).WP_Index).PER_Index), NN, NV, x2, y2, z2)
                                                    WPi_id = WS(MySP(j).WS_Index1).WP_Index
                                                    DSi_id = WP(WPi_id).DS_Index
                                                    SPi_id = WS(MySP(j).WS_Index1).SP_Index
                                                    ' Drawing diameter of the tie bundle is strand
                                                    ' diameter times strand count, e.g. 0.6 × 4 strands
                                                    ' = 2.4.
                                                    MyRB.D = P3.Tiebacks(MySP(j).TB_Index).Dstrand * P3.Tiebacks(MySP(j).TB_Index).Nstrands
                                                    Try
                                                        ' Spacing comes from the first wale's design-section
                                                        ' support; if that lookup throws, 1.0 is used so
                                                        ' ties still draw.
                                                        s = DS(DSi_id).Supports(SPi_id).S
                                                    Catch ex As Exception
                                                        s = 1.0#
                                                    End Try
                                                    Key1 = UBound(x1)
                                                    Key2 = UBound(y1)
                                                    ' Find_PathIntervalPoints is given each path, the
                                                    ' anchor's own offset (Xoff1 or Xoff2) and spacing
                                                    ' s, and fills the rebar coordinate arrays for that
                                                    ' side.
                                                    Find_PathIntervalPoints(x1, y1, MySP(j).Xoff1, s, xREBAR2, yREBAR2, xCOMMON1, False)
                                                    Find_PathIntervalPoints(x2, y2, MySP(j).Xoff2, s, xREBAR3, yREBAR3, xCOMMON1, True)
                                                    ReDim zREBAR2(UBound(xREBAR2))
                                                    ReDim zREBAR3(UBound(xREBAR3))
                                                    ' Ties pair points by index, so only the shorter
                                                    ' list is used: 10 points on one side and 8 on the
                                                    ' other give ties k = 0..7.
                                                    arrayLEN = Math.Min(UBound(xREBAR2), UBound(xREBAR3))
                                                    For k = 0 To arrayLEN
                                                        zREBAR2(k) = WS(MySP(j).WS_Index1).Z
                                                        zREBAR3(k) = WS(MySP(j).WS_Index2).Z
                                                        ' Each tie is a plan line from the k-th point on
                                                        ' perimeter 1 to the k-th point on perimeter 2; the
                                                        ' z arrays are filled but not passed.
                                                        Draw_Reinforcement(g, MyG, MyRB, xREBAR2(k), xREBAR3(k), yREBAR2(k), yREBAR3(k), 0, 0, 0, Xo, Yo, MyI.UnitSystem, MyI)
                                                    Next k
                                                    ' Skips the single-wale paths below once the
                                                    ' cross-perimeter ties are drawn.
                                                    Continue For
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                                If MySP(j).UseWale1() And MySP(j).AutoGEN Then
                                    ' A wale not on a wall segment is treated as one straight
                                    ' segment between its N1 and N2 nodes.
                                    If Not WS(MySP(j).WS_Index1).UseWallSegment Then
                                        Key1 = WS(MySP(j).WS_Index1).N1()
                                        Key2 = WS(MySP(j).WS_Index1).N2()
                                        ' Usable plan length is the segment length minus the
                                        ' anchor's start offset Xoff1.
                                        L1 = Math.Sqrt((NN(Key2).X - NN(Key1).X) ^ 2.0# + (NN(Key2).Y - NN(Key1).Y) ^ 2.0#) - MySP(j).Xoff1
                                        WPi_id = WS(MySP(j).WS_Index1).WP_Index
                                        DSi_id = WP(WPi_id).DS_Index
                                        SPi_id = WS(MySP(j).WS_Index1).SP_Index
                                        ' AndAlso short-circuits, so a negative SPi_id skips the
                                        ' Supports lookup. Type 0 supports repeat at spacing s;
                                        ' every other type draws only index 0.
                                        If SPi_id >= 0 AndAlso DS(DSi_id).Supports(SPi_id).Type = 0 Then
                                            ' Only type 0 supports reach here, and the
                                            ' negative-index case is already excluded, so S is the
                                            ' repeat spacing.
                                            s = DS(DSi_id).Supports(SPi_id).S
                                            Key3 = 0
                                            ' Number of spacings that fit. CInt can round up, so
                                            ' the next line steps back when the last copy would
                                            ' land at or past L1: L1 = 20, s = 6 gives 3 (copies
                                            ' 0..3), L1 = 18 gives 3 then 2, L1 = 21 gives
                                            ' CInt(3.5) = 4 then 3. If s is 0, L1/s is infinite,
                                            ' CInt overflows and the per-anchor Catch skips the
                                            ' anchor.
                                            IENDS = CInt(L1 / s)
                                            If IENDS * s >= L1 Then IENDS = IENDS - 1
                                            If MySP(j).UseNode2() And MySP(j).UseWale2() Then
                                                Key1 = WS(MySP(j).WS_Index2).N1()
                                                Key2 = WS(MySP(j).WS_Index2).N2()
                                                l2 = Math.Sqrt((NN(Key2).X - NN(Key1).X) ^ 2.0# + (NN(Key2).Y - NN(Key1).Y) ^ 2.0#) - MySP(j).Xoff2
                                                ' The second wale caps the count with no step-back
                                                ' check: l2 = 15, s = 6 gives CInt(1.5) = 2
                                                ' (banker's rounding), and IENDS becomes the smaller
                                                ' of the two.
                                                M = CInt(l2 / s - 1.0#)
                                                IENDS = Math.Min(IENDS, M)
                                            End If
                                        Else
                                            ' Non-repeating supports draw a single copy at index
                                            ' 0.
                                            Key3 = 0
                                            IENDS = 0
                                        End If
                                        ' Clamping keeps at least one copy: an offset longer than
                                        ' the segment makes L1 negative and IENDS -1, which
                                        ' becomes 0.
                                        Key3 = Math.Max(Key3, 0)
                                        IENDS = Math.Max(IENDS, 0)
                                        TB_id = MySP(j).TB_Index
                                        MyN2 = Math.Min(MyN, UBound(MySP(j).IsActive))
                                        ' DrawPlan is called once per index k from 0 to IENDS,
                                        ' with the clamped stage MyN2.
                                        For k = Key3 To IENDS
                                            MySP(j).DrawPlan(g, MyTBS, DS, NN, k, WS, MyN, Xo, Yo, MyG, MyI, MyN2, MyDrawResults, WP, P3)
                                        Next k
                                    Else
                                        ' Inner guard for the perimeter case: an error in one
                                        ' segment stops the remaining segments of this anchor
                                        ' without reaching the outer Catch.
                                        Try
                                            WSx1 = MySP(j).WS_Index1
                                            WPi1 = WS(WSx1).WP_Index
                                            ' The anchor is repeated on every segment of the
                                            ' wale's wall perimeter, each segment with its own
                                            ' length and count.
                                            LastSEG = WP(WPi1).SEGS.Count - 1
                                            For SEGx = 0 To LastSEG
                                                Key1 = WP(WPi1).SEGS(SEGx).N1()
                                                Key2 = WP(WPi1).SEGS(SEGx).N2()
                                                ' Variable ends take plan X/Y from NV and Z from the
                                                ' wale; fixed ends copy the node from NN. The same
                                                ' choice is made for the end node just below.
                                                If Not WP(WPi1).SEGS(SEGx).IsVar1() Then
                                                    nSEG = NN(Key1)
                                                Else
                                                    nSEG.X = NV(Key1).X
                                                    nSEG.Y = NV(Key1).Y
                                                    nSEG.Z = WS(WSx1).Z
                                                End If
                                                If Not WP(WPi1).SEGS(SEGx).IsVar2() Then
                                                    nSEGv = NN(Key2)
                                                Else
                                                    nSEGv.X = NV(Key2).X
                                                    nSEGv.Y = NV(Key2).Y
                                                    nSEGv.Z = WS(WSx1).Z
                                                End If
                                                ' Same length, spacing and step-back rule as the
                                                ' straight-wale case, but measured on this perimeter
                                                ' segment.
                                                L1 = Math.Sqrt((nSEGv.X - nSEG.X) ^ 2.0# + (nSEGv.Y - nSEG.Y) ^ 2.0#) - MySP(j).Xoff1
                                                WPi_id = WS(WSx1).WP_Index
                                                DSi_id = WP(WPi_id).DS_Index
                                                SPi_id = WS(WSx1).SP_Index
                                                If SPi_id >= 0 AndAlso DS(DSi_id).Supports(SPi_id).Type = 0 Then
                                                    s = DS(DSi_id).Supports(SPi_id).S
                                                    Key3 = 0
                                                    IENDS = CInt(L1 / s)
                                                    If IENDS * s >= L1 Then IENDS = IENDS - 1
                                                    ' The cap from the second wale resolves that wale's
                                                    ' end nodes with the same NN/NV rule before
                                                    ' measuring l2.
                                                    If MySP(j).UseNode2() And MySP(j).UseWale2() Then
                                                        Key1 = WS(MySP(j).WS_Index2).N1()
                                                        Key2 = WS(MySP(j).WS_Index2).N2()
                                                        If Not WS(MySP(j).WS_Index2).IsVar1() Then
                                                            nSEG2 = NN(Key1)
                                                        Else
                                                            nSEG2.X = NV(Key1).X
                                                            nSEG2.Y = NV(Key1).Y
                                                            nSEG2.Z = WS(MySP(j).WS_Index2).Z
                                                        End If
                                                        If Not WS(MySP(j).WS_Index2).IsVar2() Then
                                                            nSEG2v = NN(Key2)
                                                        Else
                                                            nSEG2v.X = NV(Key2).X
                                                            nSEG2v.Y = NV(Key2).Y
                                                            nSEG2v.Z = WS(MySP(j).WS_Index2).Z
                                                        End If
                                                        l2 = Math.Sqrt((nSEG2v.X - nSEG2.X) ^ 2.0# + (nSEG2v.Y - nSEG2.Y) ^ 2.0#) - MySP(j).Xoff2
                                                        M = CInt(l2 / s - 1.0#)
                                                        IENDS = Math.Min(IENDS, M)
                                                    End If
                                                Else
                                                    Key3 = 0
                                                    IENDS = 0
                                                End If
                                                Key3 = Math.Max(Key3, 0)
                                                IENDS = Math.Max(IENDS, 0)
                                                TB_id = MySP(j).TB_Index
                                                For k = Key3 To IENDS
                                                    ' DrawPlan_Single gets the resolved segment end
                                                    ' nodes directly and the raw stage MyN, with no
                                                    ' IsActive clamp.
                                                    MySP(j).DrawPlan_Single(g, MyTBS, DS, nSEG, nSEGv, k, WS, MyN, Xo, Yo, MyG, MyI, P3)
                                                Next k
                                            Next SEGx
                                        Catch ex As Exception

                                        End Try
                                    End If
                                Else
                                    MyN2 = Math.Min(MyN, UBound(MySP(j).IsActive))
                                    MySP(j).DrawPlan(g, MyTBS, DS, NN, 0, WS, MyN, Xo, Yo, MyG, MyI, MyN2, MyDrawResults, WP, P3)
                                End If
                            Catch ex As Exception

                            End Try
                        Next j
                    End If
                Catch ex As Exception

                End Try
            End Sub
            ''' <summary>
            ''' Draws V-shaped flange braces between the two members of a double strut. Strut 1 runs
            ''' NN1A→NN1B and strut 2 runs NN2A→NN2B; each step draws a line from strut 1 to a point
            ''' on strut 2, then back to the next point on strut 1. Any runtime error jumps to
            ''' Not_INIT and the routine exits without drawing further.
            ''' </summary>
            Public Shared Sub DrawPlan_StrutFlangeBracesDoubleStrut(ByRef g As System.Drawing.Graphics, ByRef ST As Strut, ByVal Xo As Integer, ByVal Yo As Integer, ByRef MyG As GraphSetting, ByRef SCLP As Double, ByRef SCL As Double,
                                                      ByRef NN1A As NODE, ByRef NN1B As NODE, ByRef NN2A As NODE, ByRef NN2B As NODE)
                '---------------------------------
                'Local Variables & Arrays
                '------------------------
                Dim i As Integer, j As Integer
                Dim p1 As Point, p2 As Point
                Dim Lst As Double = 0.0#
                Dim N As Integer

                On Error GoTo Not_INIT
                ' Only double members with braced flanges get braces; otherwise nothing is drawn.
                If ST.IsDoubleMember = False Then Exit Sub
                If ST.FlangeIsBraced = False Then Exit Sub
                ' Pen width is a quarter of the flange width, scaled, and at least 1 pixel.
                ' DrawPlan_Raker passes its ScaleX as SCLP and ScaleX × ConvDX as SCL, so with bf
                ' = 12, ScaleX = 2 and ConvDX = 0.05, thk = 0.25 × 12 × 0.1 = 0.3, raised to 1.
                Dim thk As Single = Math.Max(0.25 * ST.BM.bf * SCL, 1.0#)
                Dim X1 As Double = NN1A.X, Y1 As Double = NN1A.Y
                Dim x2 As Double = NN2A.X, Y2 As Double = NN2A.Y
                Dim L As Double = Math.Sqrt(((NN1B.X - X1) ^ 2.0#) + ((NN1B.Y - NN1A.Y) ^ 2.0#))
                ' Brace count is the strut 1 length over the unbraced length Lb, rounded into an
                ' Integer: L = 25, Lb = 10 gives 2.5, which rounds to 2. When Nm is 0, the loop
                ' runs 0 to -1 and draws nothing.
                Dim Nm As Integer = L / ST.Lb
                Dim Nx0 As Integer
                ' ASSUME STRUT IS SLOPED ALONG ONE PLANE ONLY i.e not both X and Y direction can accomodate a slope
                Dim dX1 As Double = (NN1B.X - NN1A.X) / Nm 'maybe X....BOTH......MIGHT BE THE CASE???
                Dim dX2 As Double = (NN2B.X - NN2A.X) / Nm 'maybe X....BOTH......MIGHT BE THE CASE???
                Dim dY1 As Double = (NN1B.Y - NN1A.Y) / Nm
                Dim dY2 As Double = (NN2B.Y - NN2A.Y) / Nm 'Nm is the number of braces
                '_____________________________________________________________________________________
                X1 = NN1A.X : y1 = NN1A.Y
                ' Strut 2 points start half a step in, so each brace meets strut 2 midway between
                ' two strut 1 points: dX2 = 10 starts x2 at NN2A.X + 5.
                x2 = NN2A.X + dX2 / 2.0 : Y2 = NN2A.Y + dY2 / 2.0
                Dim pen1 As Pen = New Pen(System.Drawing.Color.DarkOrange, thk)
                For Nx0 = 0 To Nm - 1
                    'FROM STRUT 1
                    p1.X = Xo + (X1 - MyG.Xmin) * SCLP : p1.Y = Yo + (MyG.Ymax - y1) * SCLP 'FIRST POINT
                    p2.X = Xo + (x2 - MyG.Xmin) * SCLP : p2.Y = Yo + (MyG.Ymax - Y2) * SCLP 'SECOND POINT Mid between 2 Braces!
                    g.DrawLine(pen1, p1, p2)
                    'FROM STRUT 2
                    X1 = X1 + dX1 : y1 = y1 + dY1
                    p1.X = Xo + (X1 - MyG.Xmin) * SCLP : p1.Y = Yo + (MyG.Ymax - y1) * SCLP 'FIRST POINT
                    g.DrawLine(pen1, p2, p1)
                    ' Strut 2 advances after both legs, keeping it half a step ahead of the
                    ' previous strut 1 point.
                    x2 = x2 + dX2 : Y2 = Y2 + dY2  'SECOND POINT Mid between 2 Braces!
                Next Nx0
                pen1.Dispose()
                Exit Sub
Not_INIT:
                Exit Sub

            End Sub
            ''' <summary>
            ''' Draws a raker in plan from the support at (Xcoord, Ycoord) along plan direction
            ''' THETArad. When the support is active at MyStage it draws one or two beam members;
            ''' then, unless THETArad is exactly π, it adds the raker line, unbraced-length marks
            ''' and a prestress label. Unlike the brace routine, screen Y here is measured from
            ''' Ymin, with its sign set by ReverseY.
            ''' </summary>
            Public Shared Sub DrawPlan_Raker(ByRef g As System.Drawing.Graphics, ByRef MySP As Support, ByRef MyStrut As Strut, ByRef MyStage As Integer, ByVal Xo As Integer, ByVal Yo As Integer, ByRef Ycoord As Double,
                                                 ByRef MyG As GraphSetting, ByRef MyI As ProjectInformation, ByRef DS As DesignSection, ByRef Xcoord As Double, ByRef THETArad As Double, ByRef P3 As Project3D_Deep)
                Dim BeamWeb_Width As Double
                Dim b1 As Integer, b2 As Integer, Z1 As Integer, Z2 As Integer
                Dim i As Integer, Z4 As Integer, Z3 As Integer
                Dim N1 As Integer, N2 As Integer
                Dim xMin As Double, Ymin As Double, SignofX As Double, SignofY As Double
                Dim X_a As Double, X_b As Double, Y_a As Double, Y_b As Double
                Dim points2D1() As Point
                Dim points2D2() As Point
                Dim MyPen As Pen = New Pen(System.Drawing.Color.DimGray)
                Dim BraceDashPen As Pen = New Pen(System.Drawing.Color.DimGray)
                Dim LinetypeD As System.Drawing.Drawing2D.DashStyle
                Dim ScaleX As Double = MyG.ScaleX
                Dim ScaleY As Double = MyG.ScaleY
                Dim Prestress As String
                Dim Xmsg As Single
                Dim Ymsg As Integer
                Dim MyB As SolidBrush = New SolidBrush(System.Drawing.Color.LightGray)
                '------------------------------
                ' GRAPHICS PRIMITIVES IN PLAN VIEW
                'HORIZONTAL DISTANCE FROM STRUT1 TO STRUT 2----RAKER------------GRAPHICS OBJECT
                '------------------------------------------------------------------------------
                If MyG.ReverseX = False Then N1 = 1 : xMin = MyG.Xmin Else N1 = -1 : xMin = MyG.Xmax
                ' Reversed axes flip the scale sign and measure from the opposite limit, so the
                ' same formula maps points for either orientation.
                If MyG.ReverseY = False Then N2 = 1 : Ymin = MyG.Ymin Else N2 = -1 : Ymin = MyG.Ymax
                ' Screen X of the support: Xo = 50, X = 10, Xmin = 0, ScaleX = 5 gives b1 = 100.
                b1 = Xo + (MySP.X - xMin) * N1 * ScaleX
                Z1 = Yo + (Ycoord - Ymin) * N2 * ScaleY
                ' The other raker end moves back by the horizontal projection Lfree × cos(Angle°):
                ' Lfree = 20 and Angle = 60 give 10. With the values above that is X = 0, so b2 =
                ' 50. Z2 = Z1 keeps the line horizontal on screen.
                b2 = Xo + (MySP.X - MySP.Lfree * Math.Cos(MySP.Angle * Math.PI / 180) - xMin) * N1 * ScaleX
                Z2 = Z1
                ' RAKER -------------------------------------------------------------------------------------
                Dim BraceWebThickness As Double = MyI.ConvDX 'in plan the columns represent the webs
                Dim i1 As Integer, i2 As Integer, i1c As Integer, i2c As Integer, i1t As Integer
                Dim ColFlangeToZ As Double, ColFlangeStack As Double, ColRotation As Double
                Dim WaleFlangeThickess As Double, WaleFlangeToZ As Double, WaleFlangeStack As Double, WaleRotation As Double
                Dim BM As SteelBeam, SBL As Double, HoleSpacingX As Double
                Dim LcapLeft As Double, LcapRight As Double
                Dim NN1 As NODE = New NODE(False)
                Dim NN2 As NODE = New NODE(False)
                Dim NN3 As NODE = New NODE(False)
                Dim NN4 As NODE = New NODE(False)
                Dim ColRot As Double
                If MySP.IsActive(MyStage) = True Then
                    NN1.X = Xcoord : NN1.Y = Ycoord 'BEAM1 STRUT1

                    Dim SCL As Double
                    '------------------------------
                    'ISOMETRIC SOLIDS HSS BEAMS.
                    SCL = MyG.ScaleX 'in plan Xcoordinates correspond to thickness unless view is rotated
                    Dim SCL2 As Double
                    SCL2 = SCL * BraceWebThickness
                    '------------------------------------------------------------------------------------------------------------------------
                    Call Pass_Strut_To_Beam(MyStrut, BM)
                    ColRot = MyStrut.BM.Rotation
                    If MyStrut.IsDoubleMember = False Then 'NOromal CASE IS A SINGLE MEMBER  ' BEAM2   BRACE/RAKER
                        ' Single member: the far end lies along THETArad at the plan length Lfree
                        ' × cos(Angle°); THETArad = 0, Lfree = 20, Angle = 60 puts NN2 at Xcoord +
                        ' 10, Ycoord.
                        NN2.X = Xcoord + MySP.Lfree * Math.Cos(THETArad) * Math.Cos(MySP.Angle * Math.PI / 180) : NN2.Y = Ycoord + MySP.Lfree * Math.Sin(THETArad) * Math.Cos(MySP.Angle * Math.PI / 180)
                        Call DrawPlan_Beam(g, BM, Xo, Yo, MyG, SCL, SCL2, NN1, NN2, ColRot, 0, False, 0, 0, Nothing, Brushes.Crimson, True)
                    Else
                        ' Double members are shifted ±Hspace/2 perpendicular to THETArad: with
                        ' THETArad = 0 and Hspace = 2, member 1 runs at Ycoord - 1 and member 3–4
                        ' at Ycoord + 1. The brace routine then zig-zags between the two.
                        NN1.X = Xcoord + (MyStrut.Hspace / 2.0) * (Math.Sin(THETArad)) : NN1.Y = Ycoord - (MyStrut.Hspace / 2.0) * (Math.Cos(THETArad))
                        NN2.X = Xcoord + MySP.Lfree * Math.Cos(THETArad) * Math.Cos(MySP.Angle * Math.PI / 180) + (MyStrut.Hspace / 2.0) * (Math.Sin(THETArad)) : NN2.Y = Ycoord + MySP.Lfree * Math.Sin(THETArad) * Math.Cos(MySP.Angle * Math.PI / 180) - (MyStrut.Hspace / 2.0) * (Math.Cos(THETArad))
                        Call DrawPlan_Beam(g, BM, Xo, Yo, MyG, SCL, SCL2, NN1, NN2, ColRot, 0, False, 0, 0, Nothing, Brushes.Crimson, True) ' BEAM2   BRACE/RAKER MEMBER 1
                        NN3.X = Xcoord - (MyStrut.Hspace / 2.0) * (Math.Sin(THETArad)) : NN3.Y = Ycoord + (MyStrut.Hspace / 2.0) * (Math.Cos(THETArad))
                        NN4.X = Xcoord + MySP.Lfree * Math.Cos(THETArad) * Math.Cos(MySP.Angle * Math.PI / 180) - (MyStrut.Hspace / 2.0) * (Math.Sin(THETArad)) : NN4.Y = Ycoord + MySP.Lfree * Math.Sin(THETArad) * Math.Cos(MySP.Angle * Math.PI / 180) + (MyStrut.Hspace / 2.0) * (Math.Cos(THETArad))
                        Call DrawPlan_Beam(g, BM, Xo, Yo, MyG, SCL, SCL2, NN3, NN4, ColRot, 0, False, 0, 0, Nothing, Brushes.Crimson, True) 'MEMBER 2
                        'CONNECT MEMBER 1 to MEMBER 2 with Flange Braces
                        'THETArad need not be equal to 0 and 180 in plan for the braces to exist
                        Call DrawPlan_StrutFlangeBracesDoubleStrut(g, MyStrut, Xo, Yo, MyG, SCL, SCL2, NN1, NN2, NN3, NN4)
                    End If
                End If
                '------------------------------------------------------------------------------------------------------------------------
                Dim bw As Double, dW As Double
                ' The exact comparison skips the line, tick and label overlays only when THETArad
                ' equals π to the last bit.
                If THETArad <> Math.PI Then 'NOT VERTICAL STRUT
                    ' Width and inner depth depend on the section: a flat W beam uses depth and
                    ' depth minus both flanges, an upright W beam uses flange width and web
                    ' thickness, and HSS uses depth and depth minus both walls. Other types leave
                    ' both at 0.
                    If MyStrut.BM.Type = BeamType.W_Beam Then
                        If MyStrut.BM.IsFlat Then
                            bw = MyStrut.BM.D
                            dW = MyStrut.BM.D - (2 * MyStrut.BM.tf)
                        Else
                            bw = MyStrut.BM.bf
                            dW = MyStrut.BM.tw
                        End If
                    ElseIf MyStrut.BM.Type = BeamType.HSS_Beam Then
                        bw = MyStrut.BM.D
                        dW = MyStrut.BM.D - (2 * MyStrut.BM.tP)
                    End If
                    Dim gPath As New Drawing2D.GraphicsPath
                    '-----------------------------------
                    MyPen.Color = Color.DimGray
                    MyPen.DashStyle = System.Drawing.Drawing2D.DashStyle.Dash
                    If MySP.IsActive(MyStage) = True Then
                        'when on stage 0 beam not active but waler1 memebr active -- it was drawing strait line from COLUMN2-COLUMN1
                        MyPen.DashStyle = Drawing2D.DashStyle.Solid
                        BraceDashPen.DashStyle = Drawing2D.DashStyle.Dash
                        MyPen.Color = Color.Black
                        BraceDashPen.Color = Color.Black
                        MyPen.Width = bw
                        Z3 = dW * BraceWebThickness / 2 * ScaleY
                        Z4 = bw * BraceWebThickness / 2 * ScaleY
                    Else 'drawstrat line
                        ' Inactive rakers get a thin gray dashed line; the default width 1 stays 1
                        ' because of the Max.
                        MyPen.Width = Math.Max(MyPen.Width - 2, 1.0F)

                        g.DrawLine(MyPen, b1, Z1, b2, Z2) 'DON'T DELETE ONLY REDUCE THiCKNEss
                    End If

                    If MySP.IsActive(MyStage) = True Then
                        MyPen.Width = 1.0#
                        MyPen.Color = System.Drawing.Color.White 'Make raker contact with structure visible
                        ' A 1-pixel white line from b1 to b2 over the member drawn earlier marks
                        ' where the raker meets the structure.
                        g.DrawLine(MyPen, b1, Z1, b2, Z2)
                        'unbraced length
                        'Draw unbraced length now for both brace.........
                        If MySP.UseCustomUnbraced = True Then

                            MyPen.Color = Color.Green : MyPen.Width = 2
                            Dim Delta1 As Double, Delta2 As Double
                            ' Tick spacing is LuV, and dot spacing LuH, in pixels: LuV = 5, ScaleX
                            ' = 4 gives a tick every 20 px. A left-pointing raker uses negative
                            ' steps so the loops still run from b1 to b2.
                            If b2 >= b1 Then
                                Delta1 = Math.Max(Math.Max(MySP.LuV, 1.0#) * ScaleX, 1.0#) : Delta2 = Math.Max(Math.Max(MySP.LuH, 1.0#) * ScaleX, 1.0#)
                            Else
                                Delta1 = -MySP.LuV * ScaleX : Delta2 = -MySP.LuH * ScaleX
                            End If
                            ' Ticks sit 2–6 px above and 2–6 px below the raker line.
                            Z3 = Z1 - 6
                            Z4 = Z1 - 2
                            Dim s5 As Single, s6 As Single
                            Dim k As Integer
                            s5 = Z1 + 2 : s6 = Z1 + 6
                            '
                            For k = b1 To b2 Step Delta1
                                ' k is an Integer, so the Double step is rounded into it: a 2.5 px
                                ' step becomes 2.
                                g.DrawLine(MyPen, k, Z3, k, Z4)
                                g.DrawLine(MyPen, k, s5, k, s6)
                            Next k

                            For k = b1 To b2 Step Delta2
                                ' A 4 px circle centred on the line at each LuH interval.
                                g.DrawEllipse(MyPen, k - 2, Z1 - 2, 4, 4)
                            Next k
                        End If


                    End If

                    If MySP.IsPrestressed(MyStage) = True Then 'draw the pre-stressing Force only after the support has been removed
                        Dim MyFnt As New Font("Arial", 12, FontStyle.Bold)
                        Dim mymsg As String
                        If DS.MyInfo.UnitSystem = UnitsSystem.IMPERIAL_UNITS Then
                            ' The label shows prestress per unit length, stage force divided by
                            ' spacing S: 120 / 8 = 15 gives "p 15 k/ft".
                            mymsg = "p " & CStr(Math.Round(MySP.Prestress(MyStage) / MySP.S)) & " k/ft"
                        Else
                            mymsg = "p " & CStr(Math.Round(MySP.Prestress(MyStage) / MySP.S)) & " kN/m"
                        End If
                        ' Centres roughly on the line's midpoint, allowing 5 px per character and
                        ' lifting 12 px: "p 15 k/ft" (9 characters) starts 45 px left of centre.
                        Xmsg = ((b1 + b2) / 2) - (mymsg.Length * 5) : Ymsg = ((Z1 + Z2) / 2) - (12)
                        g.DrawString(mymsg, MyFnt, MyB, CSng(Xmsg), CSng(Ymsg))
                        MyFnt.Dispose()
                    End If
                    gPath.Dispose()
                End If
                ' Pens and brush are disposed on every path, including when the member is
                ' inactive.
                MyPen.Dispose()
                BraceDashPen.Dispose()
                MyB.Dispose()

            End Sub

        End Class
    End Module
End Namespace
