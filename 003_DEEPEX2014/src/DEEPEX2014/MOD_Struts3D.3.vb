' Draws plan-view graphics for one 3D strut: leader arrows for its end reactions, the members laid
' out along offset paths taken from wall perimeters or wale segments, and zigzag flange bracing
' between two node lines. All drawing maps world coordinates to screen pixels the same way, Xo +
' (X - Xmin) * ScaleX and Yo + (Ymax - Y) * ScaleY, so Y is flipped for the downward screen axis.
' DrawPlan_3DStrutFromPerimeter decides which strut ends sit on perimeter-only walls. It turns
' those perimeters or wale segments into point lists, asks Find_PathIntervalPoints for placement
' points, and draws one steel or concrete member per point. Every member drawn shares
' DetectPath.GRP, which is created on first use.
Namespace DEEPEX2014
    Partial Module MOD_Struts3D
        Partial Public Class Strut3DD


            ''' <summary>
            ''' Draws a leader for the start reaction FxST and one for the end reaction FxEND, each
            ''' only when it is nonzero. The arrow length is scaled by SCLload and the label shows
            ''' the raw force, so SCLload changes only the size on screen.
            ''' </summary>
            Public Sub DrawPlan_Reactions(ByRef MyN As Integer, ByRef g As Graphics, ByRef MyG As GraphSetting, ByRef NN As List(Of NODE), ByRef WLS As List(Of WaleSegment), ByRef SCLload As Double, ByRef Xo As Integer, ByRef Yo As Integer, ByRef WP As List(Of WallPerimeter), ByRef P3 As Project3D_Deep)
                ' Any runtime error jumps to ER, so the pen and brush are still disposed even when
                ' a lookup fails partway.
                On Error GoTo ER

                Dim NA As New NODE(False)
                Dim NB As New NODE(False)
                Dim LA As Double
                Dim LB As Double
                Dim pn As New Pen(Color.DarkGreen, 2)
                Dim brN As New SolidBrush(Color.DarkGreen)

                Dim FX As Double
                Dim ScreenX, ScreenY As Double
                Dim FKs As String
                ' Clamps the requested index to IsActive's upper bound before indexing FxST and
                ' FxEND. For example, MyN = 7 with an upper bound of 4 reads element 4. Only the
                ' upper side is clamped.
                Dim U As Integer = Math.Min(MyN, IsActive.GetUpperBound(0))
                If Not MySupport.FxST(U) = 0 Then
                    ' MyAngle is given NA, and NA's coordinates are then read as the start of the
                    ' leader; True selects the start end.
                    LA = MyAngle(NN, WLS, True, NA, WP, P3)
                    ' For example, NA.X = 5, Xmin = 0, ScaleX = 2 and Xo = 10 give ScreenX = 20. A
                    ' larger world Y gives a smaller ScreenY.
                    ScreenX = Xo + ((NA.X - MyG.Xmin) * MyG.ScaleX)
                    ScreenY = Yo + ((MyG.Ymax - NA.Y) * MyG.ScaleY)

                    FX = MySupport.FxST(U) * SCLload

                    ' The label is the unscaled force rounded to three places plus the unit text,
                    ' so 12.34567 becomes "12.346" followed by UnitF.
                    FKs = Math.Round(MySupport.FxST(U), 3) & P3.GeneralInfo.UnitF

                    DrawLeaderTo(g, ScreenX, ScreenY, FX, LA, 20, 0, FKs, pn, MyFontMedium, 0)

                End If

                If Not MySupport.FxEND(U) = 0 Then
                    ' False asks MyAngle for the end-side angle and fills NB, mirroring the start
                    ' block above.
                    LB = MyAngle(NN, WLS, False, NB, WP, P3)
                    ScreenX = Xo + ((NB.X - MyG.Xmin) * MyG.ScaleX)
                    ScreenY = Yo + ((MyG.Ymax - NB.Y) * MyG.ScaleY)
                    FX = MySupport.FxEND(U) * SCLload
                    FKs = Math.Round(MySupport.FxEND(U), 3) & P3.GeneralInfo.UnitF
                    DrawLeaderTo(g, ScreenX, ScreenY, FX, LB, 20, 0, FKs, pn, MyFontMedium, 0)

                End If
' Reached on normal completion and after any error.
ER:
                pn.Dispose()
                brN.Dispose()
            End Sub
            ''' <summary>
            ''' Returns AB as an Object. AB is True once a drawing branch has been taken. It stays
            ''' False when no end lies on a perimeter, when both ends use the same perimeter, or
            ''' when a path yields no points. If an exception occurs, the value held at that moment
            ''' is returned, and some members may already be drawn.
            ''' </summary>
            Public Function DrawPlan_3DStrutFromPerimeter(ByRef MyN As Integer, ByRef g As Graphics, ByRef NN As List(Of NODE), ByRef MyG As GraphSetting, ByRef MyI As ProjectInformation, ByRef MyHeight As Integer, ByRef MyWidth As Integer, ByRef Xo As Double, ByRef Yo As Double, ByRef SCLP As Double, ByRef SCL As Double, ByRef BETA As Double, ByRef C_Off As Double, ByRef AutoC_off As Boolean, ByRef WLS As List(Of WaleSegment), ByRef WP As List(Of WallPerimeter), ByRef PER As List(Of Perimeter3D), ByRef NV As List(Of NODE_VAR), ByRef P3 As Project3D_Deep) As Object

                ' Stays True and serves as the second Case label in each Select Case IsConcrete
                ' below. Case ProcedureAccomplished therefore matches a concrete strut and routes
                ' it to DrawPlan_ConcreteBeam.
                Dim ProcedureAccomplished As Boolean = True


                ' The perimeter and wall indices are set to -1 below, meaning that end is not on a
                ' perimeter-only wall. The branch chosen later depends only on which of them
                ' became non-negative.
                Dim i, SP1, WP_Node1A, WP_Node1B, PerimeterWP_Index1, PerimeterWP_Index2, PER_Index1, PER_Index2, T As Integer

                Dim stN1 As New NODE(False)
                Dim stN2 As New NODE(False)
                Dim WPNa As New NODE(False)
                Dim WPNb As New NODE(False)

                Dim B1 As New SteelBeam
                Dim k As Integer

                Dim AB As Boolean

                Dim BeamArgA As Double
                Dim BeamArgB As Double
                Dim Luser_Offset As Double

                Dim angZ_Radians As Double
                Dim angXY_deviations As Double

                ' OX, OY and OA, and OX2, OY2 and OA2 for the other end, are filled by
                ' Find_PathIntervalPoints. OA is read only in the GENERALTYPE 1 branch, as the
                ' path direction at each point.
                Dim OX() As Double 'x of Intervals computed parallel to offset paths of perimeters
                Dim OY() As Double
                Dim OA() As Double

                Dim AX() As Double
                Dim AY() As Double
                Dim AZ() As Double
                Dim BX() As Double
                Dim BY() As Double
                Dim BZ() As Double

                Dim OX2() As Double 'x of Intervals computed along the second path
                Dim OY2() As Double
                Dim OA2() As Double
                Try
                    ' DetectPath is created on demand so that DetectPath.GRP can be passed to
                    ' every draw call. Any failure here is ignored.
                    If DetectPath Is Nothing Then DetectPath = New DetectionPath(0, 0, 0, 0)
                Catch exA As Exception

                End Try
ER1:
                Try
                    SP1 = Me.SP_Index

                    ' stN1 and stN2 start as the strut's end nodes. Inside the loops their X, Y
                    ' and Z are overwritten per member and never read back from NN.
                    stN1 = NN(Me.N1).Clone(False)
                    stN2 = NN(Me.N2).Clone(False)

                    PerimeterWP_Index1 = -1
                    PerimeterWP_Index2 = -1
                    PER_Index1 = -1
                    PER_Index2 = -1

                    WP_Node1A = -1
                    WP_Node1B = -1

                    Dim MaxOffset As Double = 0
                    Dim My_OFFSET As Double = 0

                    ' Me.S is passed as the MaxOffset argument to every Find_PathIntervalPoints
                    ' call below.
                    MaxOffset = Me.S
                    ' End 1 counts as a perimeter end only if the strut uses wale 1, that wale
                    ' uses its wall segment, and the wall is perimeter-only. PER_Index1 then
                    ' points at the Perimeter3D to trace.
                    If Me.UseWaleN1 And WLS(Me.WL1_Index).UseWallSegment Then
                        WP_Node1A = WLS(Me.WL1_Index).WP_Index


                        If WP(WP_Node1A).UsePerimeterOnly Then
                            PerimeterWP_Index1 = WP_Node1A
                            PER_Index1 = WP(PerimeterWP_Index1).PER_Index
                        End If

                    End If
                    ' End 2 is resolved only for GENERALTYPE 0. Types 1 and 2 keep
                    ' PerimeterWP_Index2 = -1, so only the first branch below can draw them.
                    Select Case Me.GENERALTYPE
                        Case 0
                            If Me.UseWaleN2 And WLS(Me.WL2_Index).UseWallSegment Then
                                WP_Node1B = WLS(Me.WL2_Index).WP_Index

                                If WP(WP_Node1B).UsePerimeterOnly Then
                                    PerimeterWP_Index2 = WP_Node1B
                                    PER_Index2 = WP(PerimeterWP_Index2).PER_Index
                                End If

                            End If
                        Case 1
                        Case 2

                    End Select

ER2:
                    ' First branch: only end 1 lies on a perimeter.
                    If PerimeterWP_Index1 >= 0 And PerimeterWP_Index2 < 0 Then

                        ' The perimeter becomes the point arrays AX, AY and AZ. Only AX and AY
                        ' feed the path search; Z comes from the wale.
                        Call PassPerimeter3D_ToPoints(MyN, PER(PER_Index1), NN, NV, AX, AY, AZ)
                        Dim SSS As Boolean = Find_PathIntervalPoints(AX, AY, OFFset1, MaxOffset, OX, OY, OA, False)

                        ' No placement points means nothing is drawn and AB stays False.
                        If SSS = False Then GoTo L1
                        Select Case Me.GENERALTYPE

                            ' GENERALTYPE 1 draws one strut of fixed length from each path point,
                            ' set by angles rather than by a far-end node.
                            Case 1
                                AB = True

                                Try
                                    ' The length is the Lfree of the wale's support in the wall's
                                    ' design section when the wale has a support index, and Luser
                                    ' otherwise. An exception sets it to 0, and UseCustomL always
                                    ' overrides with Luser.
                                    Dim q As Integer = WLS(Me.WL1_Index).SP_Index
                                    If q >= 0 Then
                                        Luser_Offset = P3.DesignSections(WP(PerimeterWP_Index1).DS_Index).Supports(q).Lfree
                                    Else
                                        Luser_Offset = Me.Luser
                                    End If
                                Catch exA As Exception
                                    Luser_Offset = 0
                                End Try
                                If Me.UseCustomL Then Luser_Offset = Me.Luser
                                ' Degrees to radians, so an AngleZ of 30 gives about 0.5236.
                                angZ_Radians = Me.AngleZ * Math.PI / 180
                                angXY_deviations = Me.AngleXY * Math.PI / 180
                                SP1 = Me.SP_Index

                                ' Steel section data is loaded into B1 once before the loop.
                                ' Concrete members read P3.Slabs(SP1) directly in each call.
                                If Me.IsConcrete = False Then
                                    Pass_Strut_To_Beam(P3.Struts(SP1), B1)

                                End If
                                For i = 0 To OX.GetUpperBound(0)
                                    stN1.X = OX(i)
                                    stN1.Y = OY(i)
                                    stN1.Z = WLS(Me.WL1_Index).Z


                                    ' Turns the path direction by -90 degrees, then adds the user
                                    ' deviation. A path running along +X (OA = 0) with no
                                    ' deviation gives sAng = -π/2.
                                    Dim sAng As Double = OA(i) - (Math.PI / 2) + angXY_deviations
                                    stN2 = Return_NodeFromPolarRotation(stN1, Luser_Offset, sAng, angZ_Radians, True)

                                    Select Case IsConcrete
                                        Case False

                                            ' BETA is ByRef, so the caller's variable also ends up
                                            ' holding the strut rotation, or 0 after a concrete
                                            ' member.
                                            BETA = P3.Struts(SP1).BM.Rotation

                                            DrawPlan_Beam(g, B1, CInt(Xo), CInt(Yo), MyG, SCLP, SCL, stN1, stN2, BETA, C_Off, AutoC_off, BeamArgA, BeamArgB, DetectPath.GRP, Brushes.Crimson, True)
                                        Case ProcedureAccomplished
                                            BETA = 0
                                            DrawPlan_ConcreteBeam(g, P3.Slabs(SP1), CInt(Xo), CInt(Yo), MyG, SCLP, SCL, stN1, stN2, BETA, C_Off, AutoC_off, BeamArgA, BeamArgB, DetectPath.GRP, Brushes.LightGray)
                                    End Select
                                Next i
                                GoTo L1
                            ' GENERALTYPE 0 without wale 2 draws a fan: every path point on end 1
                            ' connects to the same fixed node N2.
                            Case 0
                                'Formation Single Wale
                                If Me.UseWaleN2 = False Then
                                    AB = True
                                    stN2 = NN(Me.N2).Clone(False)

                                    SP1 = Me.SP_Index

                                    If Me.IsConcrete = False Then
                                        Pass_Strut_To_Beam(P3.Struts(SP1), B1)

                                    End If
                                    For i = 0 To OX.GetUpperBound(0)
                                        stN1.X = OX(i)
                                        stN1.Y = OY(i)
                                        stN1.Z = WLS(Me.WL1_Index).Z
                                        Select Case IsConcrete
                                            Case False

                                                BETA = P3.Struts(SP1).BM.Rotation

                                                DrawPlan_Beam(g, B1, CInt(Xo), CInt(Yo), MyG, SCLP, SCL, stN1, stN2, BETA, C_Off, AutoC_off, BeamArgA, BeamArgB, DetectPath.GRP, Brushes.Crimson, True)
                                            Case ProcedureAccomplished
                                                BETA = 0
                                                DrawPlan_ConcreteBeam(g, P3.Slabs(SP1), CInt(Xo), CInt(Yo), MyG, SCLP, SCL, stN1, stN2, BETA, C_Off, AutoC_off, BeamArgA, BeamArgB, DetectPath.GRP, Brushes.LightGray)
                                        End Select
                                    Next i
                                    GoTo L1
                                End If

                                ' Cross Braces with 3 segments
                                If Me.UseWaleN2 Then
                                    AB = True
                                    ReDim BX(1), BY(1), BZ(1)

                                    ' The wale end equal to strut N2 becomes the path start WPNa;
                                    ' if N2 is not wale N1, wale N2 starts the path.
                                    If Me.N2 = WLS(Me.WL2_Index).N1 Then
                                        T = WLS(Me.WL2_Index).N1
                                    Else
                                        T = WLS(Me.WL2_Index).N2
                                    End If

                                    If T = WLS(Me.WL2_Index).N1 Then
                                        WPNa = NN(WLS(Me.WL2_Index).N1)
                                        WPNb = NN(WLS(Me.WL2_Index).N2)
                                    Else
                                        WPNa = NN(WLS(Me.WL2_Index).N2)
                                        WPNb = NN(WLS(Me.WL2_Index).N1)
                                    End If

                                    BX(0) = WPNa.X
                                    BY(0) = WPNa.Y
                                    BZ(0) = WLS(Me.WL2_Index).Z

                                    BX(1) = WPNb.X
                                    BY(1) = WPNb.Y
                                    BZ(1) = WLS(Me.WL2_Index).Z

                                    ' End 2 is sampled with OFFset2, while end 1 above used
                                    ' OFFset1.
                                    Dim UUU As Boolean = Find_PathIntervalPoints(BX, BY, Me.OFFset2, MaxOffset, OX2, OY2, OA2, False)

                                    If UUU Then
                                        SP1 = Me.SP_Index

                                        If Me.IsConcrete = False Then
                                            Pass_Strut_To_Beam(P3.Struts(SP1), B1)
                                        End If
                                        ' Pairs points by index up to the shorter list. Upper
                                        ' bounds of 4 and 2 draw three members, and the extra
                                        ' points on the longer path are skipped.
                                        k = Math.Min(OX2.GetUpperBound(0), OX.GetUpperBound(0))
                                        For i = 0 To k
                                            stN1.X = OX(i) : stN1.Y = OY(i) : stN1.Z = WLS(Me.WL1_Index).Z
                                            stN2.X = OX2(i) : stN2.Y = OY2(i) : stN2.Z = WLS(Me.WL2_Index).Z

                                            Select Case IsConcrete
                                                Case False

                                                    BETA = P3.Struts(SP1).BM.Rotation

                                                    DrawPlan_Beam(g, B1, CInt(Xo), CInt(Yo), MyG, SCLP, SCL, stN1, stN2, BETA, C_Off, AutoC_off, BeamArgA, BeamArgB, DetectPath.GRP, Brushes.Crimson, True)
                                                Case ProcedureAccomplished
                                                    BETA = 0
                                                    DrawPlan_ConcreteBeam(g, P3.Slabs(SP1), CInt(Xo), CInt(Yo), MyG, SCLP, SCL, stN1, stN2, BETA, C_Off, AutoC_off, BeamArgA, BeamArgB, DetectPath.GRP, Brushes.LightGray)
                                            End Select
                                        Next
                                    End If

                                    AB = True
                                    GoTo L1
                                End If

                                'END OF STRUT ORIENTATION
                            Case 2
                        End Select
                        ' GENERALTYPE 2 reaches here with no drawing done yet still returns True.
                        ' Both GENERALTYPE 0 sub-branches above leave through GoTo L1 first.
                        AB = True
                        GoTo L1
                    End If

ER4:
                    ' Mirror branch: only end 2 lies on a perimeter. This is possible only for
                    ' GENERALTYPE 0, since end 2 is resolved nowhere else.
                    If PerimeterWP_Index2 >= 0 And PerimeterWP_Index1 < 0 Then
                        Call PassPerimeter3D_ToPoints(MyN, PER(PER_Index2), NN, NV, BX, BY, BZ)
                        Dim SSS As Boolean = Find_PathIntervalPoints(BX, BY, OFFset2, MaxOffset, OX2, OY2, OA2, False)

                        If SSS = False Then GoTo L1
                        If Me.UseWaleN1 = False Then
                            AB = True


                            ' Without wale 1, each point on end 2's perimeter path connects to the
                            ' fixed node N1. The variable roles are swapped, so stN1 carries the
                            ' path point.
                            stN2 = NN(Me.N1).Clone(False)

                            SP1 = Me.SP_Index

                            If Me.IsConcrete = False Then
                                Pass_Strut_To_Beam(P3.Struts(SP1), B1)

                            End If
                            For i = 0 To OX2.GetUpperBound(0)
                                stN1.X = OX2(i)
                                stN1.Y = OY2(i)
                                stN1.Z = WLS(Me.WL2_Index).Z
                                Select Case IsConcrete
                                    Case False


                                        BETA = P3.Struts(SP1).BM.Rotation

                                        DrawPlan_Beam(g, B1, CInt(Xo), CInt(Yo), MyG, SCLP, SCL, stN1, stN2, BETA, C_Off, AutoC_off, BeamArgA, BeamArgB, DetectPath.GRP, Brushes.Crimson, True)
                                    Case ProcedureAccomplished
                                        BETA = 0
                                        DrawPlan_ConcreteBeam(g, P3.Slabs(SP1), CInt(Xo), CInt(Yo), MyG, SCLP, SCL, stN1, stN2, BETA, C_Off, AutoC_off, BeamArgA, BeamArgB, DetectPath.GRP, Brushes.LightGray)
                                End Select
                            Next i
                            GoTo L1
                        End If

ER3:
                        ' Reaching here requires UseWaleN1, because the block above exits
                        ' otherwise. Wale 1's wall is not perimeter-only, so its segment is
                        ' sampled as a straight path.
                        Select Case Me.GENERALTYPE

                            Case 0
                                If Me.UseWaleN1 = True Then
                                    AB = True
                                    ReDim AX(1), AY(1), AZ(1)

                                    ' Same orientation rule as the cross-brace case: the wale end
                                    ' matching strut N1 starts the path.
                                    If Me.N1 = WLS(Me.WL1_Index).N1 Then
                                        T = WLS(Me.WL1_Index).N1
                                    Else
                                        T = WLS(Me.WL1_Index).N2
                                    End If

                                    If T = WLS(Me.WL1_Index).N1 Then
                                        WPNa = NN(WLS(Me.WL1_Index).N1)
                                        WPNb = NN(WLS(Me.WL1_Index).N2)
                                    Else
                                        WPNa = NN(WLS(Me.WL1_Index).N2)
                                        WPNb = NN(WLS(Me.WL1_Index).N1)
                                    End If

                                    AX(0) = WPNa.X
                                    AY(0) = WPNa.Y
                                    AZ(0) = WLS(Me.WL1_Index).Z

                                    AX(1) = WPNb.X
                                    AY(1) = WPNb.Y
                                    AZ(1) = WLS(Me.WL1_Index).Z

                                    Dim UUU As Boolean = Find_PathIntervalPoints(AX, AY, Me.OFFset1, MaxOffset, OX, OY, OA, False)

                                    If UUU Then

                                        SP1 = Me.SP_Index

                                        If Me.IsConcrete = False Then

                                            Pass_Strut_To_Beam(P3.Struts(SP1), B1)

                                        End If
                                        ' stN1 takes end 2's points and stN2 takes end 1's, the
                                        ' reverse of the two-perimeter branch below.
                                        k = Math.Min(OX2.GetUpperBound(0), OX.GetUpperBound(0))
                                        For i = 0 To k
                                            stN1.X = OX2(i)
                                            stN1.Y = OY2(i)
                                            stN1.Z = WLS(Me.WL2_Index).Z

                                            stN2.X = OX(i)
                                            stN2.Y = OY(i)
                                            stN2.Z = WLS(Me.WL1_Index).Z

                                            Select Case IsConcrete
                                                Case False
                                                    BETA = P3.Struts(SP1).BM.Rotation

                                                    DrawPlan_Beam(g, B1, CInt(Xo), CInt(Yo), MyG, SCLP, SCL, stN1, stN2, BETA, C_Off, AutoC_off, BeamArgA, BeamArgB, DetectPath.GRP, Brushes.Crimson, True)
                                                Case ProcedureAccomplished
                                                    BETA = 0
                                                    DrawPlan_ConcreteBeam(g, P3.Slabs(SP1), CInt(Xo), CInt(Yo), MyG, SCLP, SCL, stN1, stN2, BETA, C_Off, AutoC_off, BeamArgA, BeamArgB, DetectPath.GRP, Brushes.LightGray)
                                            End Select
                                        Next i

                                    End If

                                    AB = True
                                    GoTo L1

                                End If

                            Case 1

                            Case 2

                        End Select
                        AB = True
                        GoTo L1

                    End If
ER5:
                    ' Both ends lie on different perimeters. When both use the same perimeter, no
                    ' branch matches and the function returns False.
                    If PerimeterWP_Index1 >= 0 And PerimeterWP_Index2 >= 0 And Not PerimeterWP_Index1 = PerimeterWP_Index2 Then
                        Call PassPerimeter3D_ToPoints(MyN, PER(PER_Index1), NN, NV, AX, AY, AZ)
                        Call PassPerimeter3D_ToPoints(MyN, PER(PER_Index2), NN, NV, BX, BY, BZ)

                        Dim R1 As Boolean = Find_PathIntervalPoints(AX, AY, OFFset1, MaxOffset, OX, OY, OA, False)
                        Dim R2 As Boolean = Find_PathIntervalPoints(BX, BY, OFFset2, MaxOffset, OX2, OY2, OA2, False)

                        ' Either path yielding no points stops the whole drawing; there is no
                        ' partial fallback.
                        If R1 = False Or R2 = False Then GoTo L1

                        SP1 = Me.SP_Index

                        If Me.IsConcrete = False Then
                            Pass_Strut_To_Beam(P3.Struts(SP1), B1)
                        End If
                        ' As in the cross-brace case, only min(upper bounds) + 1 pairs are drawn.
                        k = Math.Min(OX2.GetUpperBound(0), OX.GetUpperBound(0))
                        For i = 0 To k
                            stN1.X = OX(i) : stN1.Y = OY(i) : stN1.Z = WLS(Me.WL1_Index).Z
                            stN2.X = OX2(i) : stN2.Y = OY2(i) : stN2.Z = WLS(Me.WL2_Index).Z
                            Select Case IsConcrete
                                Case False
                                    BETA = P3.Struts(SP1).BM.Rotation

                                    DrawPlan_Beam(g, B1, CInt(Xo), CInt(Yo), MyG, SCLP, SCL, stN1, stN2, BETA, C_Off, AutoC_off, BeamArgA, BeamArgB, DetectPath.GRP, Brushes.Crimson, True)
                                Case ProcedureAccomplished
                                    BETA = 0
                                    DrawPlan_ConcreteBeam(g, P3.Slabs(SP1), CInt(Xo), CInt(Yo), MyG, SCLP, SCL, stN1, stN2, BETA, C_Off, AutoC_off, BeamArgA, BeamArgB, DetectPath.GRP, Brushes.LightGray)
                            End Select


                        Next i
                        AB = True

                        GoTo L1

                    End If
                    ' No perimeter combination matched, so nothing is drawn and False is returned.
                    GoTo L1

                Catch ex As Exception
                    ' Any exception ends the drawing and returns AB as it stood at that point.
                    GoTo ER
                End Try
ER:
L1:

                Return AB

            End Function


            ''' <summary>
            ''' Draws zigzag lacing along the shorter of two lines, NN1A→NN2A and NN1B→NN2B. The
            ''' panel count comes from S3.Lb as Int(distance / Lb) + 1 per line, and both lines use
            ''' the larger count. For example, lengths 10 and 8 with Lb = 3 give 4 and 3 panels, so
            ''' LMost = 4.
            ''' </summary>
            Public Sub DrawPlan_FlangeBraces(ByRef g As Graphics, ByRef NN1A As NODE, ByRef NN1B As NODE, ByRef NN2A As NODE, ByRef NN2B As NODE, ByRef MyG As GraphSetting, ByRef S3 As Strut, ByRef SCLP As Double, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyI As ProjectInformation)
                Dim LEN1, LEN2, LMost As Integer
                Dim i As Integer
                Dim DmaxB As Double = S3.Lb
                Dim DmaxX1 As Double
                Dim DmaxX2 As Double
                DmaxX1 = Node_Distance(NN1A, NN2A)
                DmaxX2 = Node_Distance(NN1B, NN2B)
                ' A zero or negative length on either line draws nothing. This also keeps the step
                ' sizes from being computed on degenerate lines.
                If DmaxX1 <= 0 Or DmaxX2 <= 0 Then Exit Sub
                LEN1 = Int(DmaxX1 / DmaxB) + 1
                LEN2 = Int(DmaxX2 / DmaxB) + 1
                LMost = Math.Max(LEN1, LEN2)
                DmaxB = Math.Min(DmaxX1 / LEN1, DmaxX2 / LEN2)

                ' Pen width is at least 1 pixel, otherwise 0.4 * SCLP when UnitSystem is 1 and
                ' 0.25 * SCLP otherwise. With SCLP = 5 this gives 2 or 1.25.
                Dim Wbrace As Double = 1
                If MyI.UnitSystem = 1 Then
                    Wbrace = Math.Max(Wbrace, 0.4 * SCLP)
                Else
                    Wbrace = Math.Max(Wbrace, 0.25 * SCLP)
                End If

                ' The brace offset S3.Hspace is converted to screen units with the same SCLP
                ' factor used for the pen width.
                Dim Hspace As Double = S3.Hspace * SCLP
                'I USE THE INVERSE ALSO

                Dim ANG0 As Double = FindAnglefromX(NN1A, NN2A)
                Dim prBrace As New Pen(Color.DarkRed, Wbrace)
                ' Each step is one LMost-th of its line, so both lines are divided into the same
                ' number of panels even when their lengths differ.
                Dim dXA As Double = (NN2A.X - NN1A.X) / LMost
                Dim dYA As Double = (NN2A.Y - NN1A.Y) / LMost
                Dim dXB As Double = (NN2B.X - NN1B.X) / LMost
                Dim dYB As Double = (NN2B.Y - NN1B.Y) / LMost
                ' ANG0 is line A's direction turned 90 degrees, and it is used for both branches.
                ' Branch B applies it with reversed signs, so its ticks go the opposite way.
                ANG0 += Math.PI / 2
                Dim X1 As Integer
                Dim Y1 As Integer
                Dim X2 As Integer
                Dim Y2 As Integer
                Dim X1p As Integer
                Dim Y1P As Integer
                ' Line A is used when it is shorter or equal; otherwise line B is used.
                If DmaxX1 <= DmaxX2 Then
                    ' Runs 0 to LMost inclusive, so LMost + 1 ticks are drawn, from the start node
                    ' to the end node.
                    For i = 0 To LMost
                        X1 = CInt(Xo + (((NN1A.X + (dXA * i)) - MyG.Xmin) * MyG.ScaleX))
                        Y1 = CInt(Yo + ((MyG.Ymax - (NN1A.Y + (dYA * i))) * MyG.ScaleY))
                        X2 = CInt(X1 + (Hspace * Math.Cos(ANG0)))
                        ' The sine term is subtracted because screen Y grows downward while world
                        ' angles are measured upward.
                        Y2 = CInt(Y1 - (Hspace * Math.Sin(ANG0)))
                        g.DrawLine(prBrace, X1, Y1, X2, Y2)
                        ' Draws the diagonal from this tick's offset end back to the previous base
                        ' point. The first tick has no predecessor, so it draws only the
                        ' perpendicular.
                        If i > 0 Then g.DrawLine(prBrace, X2, Y2, X1p, Y1P)
                        X1p = X1
                        Y1P = Y1
                    Next i

                Else
                    For i = 0 To LMost
                        X1 = CInt(Xo + (((NN1B.X + (dXB * i)) - MyG.Xmin) * MyG.ScaleX))
                        Y1 = CInt(Yo + ((MyG.Ymax - (NN1B.Y + (dYB * i))) * MyG.ScaleY))
                        X2 = CInt(X1 - (Hspace * Math.Cos(ANG0)))
                        Y2 = CInt(Y1 + (Hspace * Math.Sin(ANG0)))
                        g.DrawLine(prBrace, X1, Y1, X2, Y2)
                        ' Same diagonal step as in the A loop, closing each zigzag panel.
                        If i > 0 Then g.DrawLine(prBrace, X2, Y2, X1p, Y1P)
                        X1p = X1
                        Y1P = Y1
                    Next i

                End If

                ' The pen is disposed here only on normal completion; an exception in the loops
                ' would skip this line.
                prBrace.Dispose()
            End Sub
        End Class
    End Module
End Namespace
