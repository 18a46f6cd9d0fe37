Imports DEEPEX2014.MOD_DrawDeepEX2D
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Imports DeepEx

Namespace DEEPEX2014
Partial Module MOD_3D_ProjectDraw

    Partial Public Class ProjectPlanDraw


        ''' <summary>
        ''' Draws the result overlays for stage MyN. The waler stress check goes first, then each
        ''' enabled result diagram in a fixed order, then support reactions and pile reactions.
        ''' Nothing is drawn unless the 3D frame has been calculated.
        ''' </summary>
        Public Shared Sub DrawPlan_Results(ByRef MyN As Integer, ByRef g As Graphics,
                                           ByRef WL3 As List(Of WaleSegment),
                                         ByRef MyG As GraphSetting, ByRef MyI As ProjectInformation,
                                         ByRef MyXo As Integer, ByRef MyYo As Integer,
                                         ByRef MyDrawResults() As Boolean, ByRef OptShowAll As Boolean, ByRef MyCurrentLevel As Integer,
                                         ByRef P3 As Project3D_Deep, ByVal OptShowVisible As Boolean)

            ' This plots the plan for the actual walls loaded

            Dim MyYc As Double = 0
            ' Vertical offset, in plan units, between stacked result diagrams: -15 for UnitSystem
            ' 1 and -4 when UnitSystem is above 1. Each enabled diagram moves MyYc by this step so
            ' its labels do not sit on the previous one.
            Dim MyStep As Double = -15

            If MyI.UnitSystem > 1 Then MyStep = -4 ' Metric


            Dim OptShowMINMAX As Boolean

            If P3.Frame3DisCalculated Then
                ' DRAW THE COMBINED STRESS FOR WALER BEAM ELEMENTS
                Dim optComb As Boolean = False
                If Show_Ratio_Combined = True Or Show_Ratio_Moment = True Or Show_Ratio_Shear Then optComb = True
                ' The stress check is drawn before the text-size tests below, so it still shows
                ' when the zoom is too small for the diagrams.
                If optComb Then DrawPlan_WalerStressChecks(g, MyG, MyI, WL3, MyN, P3.DesignSections, MyXo, MyYo, OptShowAll,
                                                     MyCurrentLevel, P3)
            Else
                Exit Sub
            End If


            ' Example of the two thresholds: a step of 4 at ScaleX 10 gives 40, so min/max labels
            ' are hidden but the diagrams are drawn. At ScaleX 4 it gives 16, under 20, and the
            ' sub exits.
            OptShowMINMAX = Show_MinMax

            'If text is too small, no results are shown
            If Math.Abs(MyStep) * MyG.ScaleX < 50 Then OptShowMINMAX = False


            ' This exit also skips support reactions and pile reactions, not only the diagrams.
            If Math.Abs(MyStep) * MyG.ScaleX < 20 Then Exit Sub

            ' The order of these blocks sets the stacking. If only moments (8) and shears (9) are
            ' enabled in metric, moments sit at MyYc 0 and shears at -4.
            If MyDrawResults(8) = True Then

                DrawPlan_Results_Moments(MyN, g, P3.WaleSegments, MyG, MyI, MyXo, MyYo, MyYc, OptShowAll, MyCurrentLevel, P3, OptShowMINMAX, OptShowVisible)
                MyYc = MyYc + MyStep

            End If


            If MyDrawResults(3) = True Then
                DrawPlan_Results_LineLoad(MyN, g, P3.WaleSegments, MyG, MyI, MyXo, MyYo, MyYc, OptShowAll, MyCurrentLevel, P3, OptShowMINMAX, OptShowVisible)
                MyYc = MyYc + MyStep
            End If

            If MyDrawResults(28) = True Then
                DrawPlan_Results_Axial(MyN, g, P3.WaleSegments, MyG, MyI, MyXo, MyYo, MyYc, OptShowAll, MyCurrentLevel, P3, OptShowMINMAX, OptShowVisible)
                MyYc = MyYc + MyStep
            End If
            If MyDrawResults(9) = True Then
                DrawPlan_Results_Shears(MyN, g, P3.WaleSegments, MyG, MyI, MyXo, MyYo, MyYc, OptShowAll, MyCurrentLevel, P3, OptShowMINMAX, OptShowVisible)
                MyYc = MyYc + MyStep
            End If
            If MyDrawResults(10) = True Then
                DrawPlan_Results_Displacements(MyN, g, P3.WaleSegments, MyG, MyI, MyXo, MyYo, MyYc, OptShowAll, MyCurrentLevel, P3, OptShowMINMAX, OptShowVisible)
                MyYc = MyYc + MyStep
            End If

            ' Reactions do not advance MyYc, because they are drawn at the supports rather than in
            ' a stacked band.
            If MyDrawResults(13) = True Then DrawPlan_Support_Reactions(MyN, g, P3.Struts3D, P3.Anchors3D, MyG, MyI, P3.WaleSegments, MyXo, MyYo, OptShowAll,
                                                                  MyCurrentLevel, P3.WallPerimeters, P3, OptShowVisible)

            ' DRAW THE FOOTING PILES FORCES IN PLAN
            If P3.HasFEM3Dresults Then
                ' Pile reactions need FEM 3D results and a positive LateralReactionOnPlan option.
                ' The scale comes from the project for stage MyN.
                If DrawHelicalPileResults.LateralReactionOnPlan > 0 Then
                    Dim MyScale As Double = P3.ReturnPlanReactionScaleFootingsPiles(MyN)

                    DrawFootingAndSupportElementPileReactions(g, P3, MyG, MyXo, MyYo, DrawHelicalPileResults.LateralReactionOnPlan,
                                                              MyScale, MyN)
                End If
            End If

        End Sub

        ''' <summary>
        ''' Draws only dewatering surfaces that are active in stage MyN. Any exception ends the loop
        ''' silently, so the surfaces after the failing one are not drawn.
        ''' </summary>
        Public Shared Sub DrawPlan_3Dsurfaces(ByRef MyN As Integer, ByRef g As Graphics, ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR),
                                 ByRef PER As List(Of Perimeter3D), ByRef SUR3D As List(Of Surface3D),
                                 ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyG As GraphSetting, ByRef MyI As ProjectInformation,
                                 ByRef SCLP As Double)

            Dim i As Integer

            Dim j As Integer

            Dim DrawIt As Boolean = False
            Try
                For i = 0 To SUR3D.Count - 1
                    ' Clamps the stage to the last IsActive entry, so later stages reuse the last
                    ' state. For example, MyN 7 with upper bound 4 reads IsActive(4).
                    j = Math.Min(MyN, SUR3D(i).IsActive.GetUpperBound(0))

                    DrawIt = SUR3D(i).IsActive(j)
                    If DrawIt = True Then
                        If SUR3D(i).Type = Surface_Type.Dewatering_Surface Then Call SUR3D(i).DrawPlan(g, NN, NV, PER, Xo, Yo, MyG,
                    MyI, SCLP)
                    End If
                Next
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' Draws the slabs active in stage MyN, from last to first, so earlier slabs paint over
        ''' later ones. Any exception silently stops the remaining slabs.
        ''' </summary>
        Public Shared Sub DrawPlan_3DSlabs(ByRef g As Graphics, ByRef MyN As Integer, ByRef SL3 As List(Of Slab3D), ByRef NN As List(Of NODE),
                                   ByRef NV As List(Of NODE_VAR), ByRef PER As List(Of Perimeter3D), ByRef SUR3D As List(Of Surface3D),
                                   ByRef Xo As Integer,
                                   ByRef Yo As Integer, ByRef MyG As GraphSetting, ByRef MyI As ProjectInformation, ByRef SCLP As Double, ByRef P3 As Project3D_Deep)


            If SL3 Is Nothing Then Exit Sub

            Dim i, j As Integer
            Dim DrawIt As Boolean = False
            Dim CurDS_Index, CurSL_Index As Integer
            Dim CurZsupp As Double

            Dim K As Integer
            Try
                For i = SL3.Count - 1 To 0 Step -1
                    'Set IsActive test for these slabs

                    If SL3(i).UserActive = False Then
                        'get related support information

                        CurDS_Index = SL3(i).DS_Index
                        CurSL_Index = SL3(i).SL_Index
                        ' A non-user slab with no design-section or surface link is drawn in every
                        ' stage.
                        DrawIt = True
                        ' A linked slab follows its support's activity. SL_Index below zero falls
                        ' through to the surface test.
                        If SL3(i).RelateToDS = True And CurSL_Index >= 0 Then

                            j = Math.Min(MyN, P3.DesignSections(CurDS_Index).Supports(CurSL_Index).IsActive.GetUpperBound(0))
                            DrawIt = P3.DesignSections(CurDS_Index).Supports(CurSL_Index).IsActive(j)
                            CurZsupp = P3.DesignSections(CurDS_Index).Supports(CurSL_Index).Z

                        ElseIf SL3(i).ACT_SUR Then

                            j = Math.Min(MyN, SUR3D(SL3(i).SUR_Index).IsActive.GetUpperBound(0))
                            DrawIt = SUR3D(SL3(i).SUR_Index).IsActive(j)
                        End If

                    Else  'Test for USER active
                        ' User-activated slabs use their own IsActive, with the same stage clamp.
                        j = Math.Min(MyN, SL3(i).IsActive.GetUpperBound(0))
                        DrawIt = SL3(i).IsActive(j)
                    End If

                    If DrawIt = True Then


                        SL3(i).DrawPlan(g, NN, NV, PER, SUR3D, Xo, Yo, MyG, MyI, SCLP)



                    End If
                Next
            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Repeats each support symbol along the design section at spacing S. AngleFromY 0 walks
        ''' along Y between the graph limits. Any other angle steps along the section line from the
        ''' wall.
        ''' </summary>
        Public Shared Sub DrawPlan_Supports(ByRef g As Graphics, ByRef MyN As Integer, ByRef MySP As List(Of Support), ByRef MyG As GraphSetting, ByRef MyI As ProjectInformation,
                                         ByRef MyXo As Integer, ByRef MyYo As Integer, ByRef SCLLOAD As Double, ByRef Ystart As Double, ByRef DS As DesignSection, ByRef P3 As Project3D_Deep)

            Dim LimTop, LimBot As Integer
            Dim kStart, kEnd As Integer


            ' this procedure draws all the supports
            '------------------------------------------------
            'THIS BLOCK IS FOR HORIZONTAL DESIGN SECTION ONLY
            If DS.AngleFromY = 0 Then

                Dim SuppY As Double

                For i = MySP.Count - 1 To 0 Step -1

                    ' Example: Ymin 0, Ymax 100, Ystart 10 and S 8 give LimBot CInt(-1.25) = -1
                    ' and LimTop CInt(11.25) = 11, so Y runs from 2 to 98. S must be nonzero. A
                    ' zero makes the quotient infinite or NaN, and CInt throws OverflowException.
                    LimBot = CInt((MyG.Ymin - Ystart) / MySP(i).S)
                    LimTop = CInt((MyG.Ymax - Ystart) / MySP(i).S)

                    For k = LimBot To LimTop

                        SuppY = Ystart + MySP(i).S * k

                        ' CInt rounds to nearest, so the end steps can land just outside the
                        ' limits. This test drops them.
                        If SuppY <= MyG.Ymax And SuppY >= MyG.Ymin Then

                            ' draws if the graph y-range allows for it
                            If MySP(i).IsActive(MyN) Then

                                ' Plots only if the support is active in the current plan 'MyN'
                                Select Case MySP(i).Type

                                    Case SupType.Tieback
                                        ' Plot the Tieback .. uses x value from DesignSection.Tiebacks
                                        DrawPlan_Tieback(g, MySP(i), P3.Tiebacks(MySP(i).Index), MyN, MyXo, MyYo, SuppY, MyG, MyI, MySP(i).X, Math.PI)
                                    Case SupType.Strut
                                        ' Plot the Strut .. users x value from from DesignSection.Struts
                                        DrawPlan_Strut(g, MySP(i), P3.Struts(MySP(i).Index), MyN, MyXo, MyYo, SuppY, MyG, MyI, DS, MySP(i).X, Math.PI, P3)

                                    ' Rakers and struts share P3.Struts, indexed by the support's
                                    ' Index.
                                    Case SupType.Raker
                                        ' Plot the Strut .. users x value from from DesignSection.Raker
                                        DrawPlan_Raker(g, MySP(i), P3.Struts(MySP(i).Index), MyN, MyXo, MyYo, SuppY, MyG, MyI, DS, MySP(i).X, Math.PI, P3)

                                    Case SupType.ConcreteSlab
                                        DrawPlan_FloorSlab(g, MySP(i), P3.Slabs(MySP(i).Index), MyN, MyXo, MyYo, SuppY, MyG, MyI, SCLLOAD, MySP(i).X, Math.PI, P3)

                                    Case SupType.FixedSupport

                                        DrawPlan_FixedSupport(g, MySP(i), MyN, MyXo, MyYo,
                                                              SuppY, MyG, MyI, MySP(i).X, Math.PI)
                                    Case SupType.SpringSupport
                                        DrawPlan_SpringSupport(g, MySP(i), MyN, MyXo, MyYo,
                                                  SuppY, MyG, MyI, DS, MySP(i).X, Math.PI)
                                End Select
                            End If
                        End If
                    Next
                Next
            Else


                'OTHERWISE

                ' This part of the code detects the overlap with the wall
                ' lines, and sets the starting intersection (StartPoint) for the first support.

                ' If we have two walls, we can do this check easier by testing the left wall AND the right wall
                ' If either wall results in the supports being inside the wall lines, we're good ..
                ' we then know where to start the "stepping" along the angled design section


                ' These are the start and end intersection points
                Dim XstartL, XendL As Double
                Dim YstartL, YendL As Double
                Dim XstartR, XendR As Double
                Dim YstartR, YendR As Double
                Dim InterFacRight, InterFacLeft As Boolean


                Dim THETArad, CentAngRad, EndAngDeg As Double
                ' Section direction is AngleFromY in radians plus 90 degrees. For example, 30
                ' degrees gives 2.094 rad, with cos -0.5 and sin 0.866.
                THETArad = DS.AngleFromY * Math.PI / 180 + Math.PI / 2


                ' Finds where the line from the left wall at THETArad crosses the graph box. The
                ' crossing points come back through XstartL/YstartL and XendL/YendL.
                InterFacLeft = ArrowBoxIntersect(DS.Staging(0).MyWall.X, DS.Staging(0).MyWall.Y, THETArad, MyG.Xmin, MyG.Xmax, MyG.Ymax,
                                                 MyG.Ymin, XstartL, YstartL, InterFacLeft, XendL, YendL, InterFacLeft)

                ' Without this test InterFacRight stays False, and supports on wall 1 are skipped
                ' by Continue For.
                If DS.UseRightWall = True And DS.GetNumberOfWalls > 0 Then
                    ' if the DSsection has the right wall turned on, we give the right wall the same test
                    ' the right and left walls x coordinate should be the same

                    InterFacRight = ArrowBoxIntersect(DS.Staging(1).MyWall.X, DS.Staging(1).MyWall.Y, THETArad, MyG.Xmin, MyG.Xmax, MyG.Ymax,
                                                      MyG.Ymin, XstartR, YstartR, InterFacRight, XendR, YendR, InterFacRight)
                End If


                ' This starts the plot of the supports in the plan
                ' now that we know that we have intersections with one or more of the walls
                Dim SuppCount As Integer
                Dim TempDix, TempDiy As Double ' Distance from the center of the supports
                Dim SuppX, SuppY As Double
                Dim Xpos, Ypos As Double
                Dim YcoordStartSupp As Double
                For i = MySP.Count - 1 To 0 Step -1
                    If MySP(i).IsActive(MyN) Then

                        ' get the number of supports by getting the distance, projected in the 
                        ' design plan, of each support from the starting point
                        ' First, try either the left wall, if the start point is on it ..

                        If MySP(i).WallIndex = 0 Then
                            If InterFacLeft = True Then
                                TempDix = XendL - XstartL
                                TempDiy = YendL - YstartL
                                ' these should both be negative
                                LimTop = CInt(Math.Sqrt((XendL -
                                                DS.Staging(0).MyWall.X) ^ 2 +
                                               (YendL -
                                                DS.Staging(0).MyWall.Y) ^ 2) /
                                               MySP(i).S)
                                LimBot = CInt(Math.Sqrt((XstartL -
                                                DS.Staging(0).MyWall.X) ^ 2 +
                                               (YstartL -
                                                DS.Staging(0).MyWall.Y) ^ 2) /
                                               MySP(i).S)

                                CentAngRad = FindAnglefromX(XendL, YendL, DS.Staging(0).MyWall.X,
                                                              DS.Staging(0).MyWall.Y)
                                ' A crossing whose angle is outside 0..PI gets a negative step
                                ' count, so k can reach the side behind the wall.
                                If (CentAngRad >= 0 And CentAngRad <= Math.PI) = False Then
                                    LimTop = LimTop * -1
                                End If

                                ' Left-wall supports start from the wall point, offset by the wall
                                ' width W along the section direction.
                                SuppX = (DS.Staging(0).MyWall.X +
                                                 DS.Staging(0).MyWall.W * Math.Cos(THETArad))
                                SuppY = (DS.Staging(0).MyWall.Y +
                                                 DS.Staging(0).MyWall.W * Math.Sin(THETArad))
                                CentAngRad = FindAnglefromX(XstartL, YstartL, SuppX, SuppY)
                                If (CentAngRad >= 0 And CentAngRad <= Math.PI) = False Then
                                    LimBot = LimBot * -1
                                End If


                                SuppX = (DS.Staging(0).MyWall.X +
                                                 DS.Staging(0).MyWall.W * Math.Cos(THETArad))
                                SuppY = (DS.Staging(0).MyWall.Y +
                                                 DS.Staging(0).MyWall.W * Math.Sin(THETArad))

                            Else
                                Continue For
                            End If
                            ' ELSE we should use the other wall ...
                        ElseIf MySP(i).WallIndex = 1 Then
                            If InterFacRight = True Then
                                ' just switch to the "other" wall as it is assumed that both walls have the same relative support structure
                                TempDix = XendR - XstartR
                                TempDiy = YendR - YstartR
                                'change to R wall

                                LimTop = CInt(Math.Sqrt((XendR -
                                             DS.Staging(1).MyWall.X) ^ 2 +
                                            (YendR -
                                             DS.Staging(1).MyWall.Y) ^ 2) /
                                            MySP(i).S)
                                LimBot = CInt(Math.Sqrt((XstartR -
                                             DS.Staging(1).MyWall.X) ^ 2 +
                                            (YstartR -
                                             DS.Staging(1).MyWall.Y) ^ 2) /
                                            MySP(i).S)


                                CentAngRad = FindAnglefromX(XendR, YendR, DS.Staging(1).MyWall.X,
                                                             DS.Staging(1).MyWall.Y)
                                If (CentAngRad >= 0 And CentAngRad <= Math.PI) = False Then
                                    LimTop = LimTop * -1
                                End If

                                CentAngRad = FindAnglefromX(XstartR, YstartR, DS.Staging(1).MyWall.X,
                                                            DS.Staging(1).MyWall.Y)
                                If (CentAngRad >= 0 And CentAngRad <= Math.PI) = False Then
                                    LimBot = LimBot * -1
                                End If

                                SuppX = (DS.Staging(1).MyWall.X)
                                SuppY = (DS.Staging(1).MyWall.Y)
                            Else
                                Continue For
                            End If
                        End If


                        ' Change the angle to account for the rotation of the cross-section line
                        CentAngRad = DS.AngleFromY * Math.PI / 180 +
                                        Math.PI

                        ' ADD THE WALEWIDTH
                        SuppX = SuppX + (DS.Staging(0).MyWall.W * Math.Sin(THETArad))

                        ' After the sign flips, LimBot can exceed LimTop. Ordering them keeps the
                        ' For loop from running zero times.
                        kStart = Math.Min(LimBot, LimTop)
                        kEnd = Math.Max(LimTop, LimBot)
                        For k = kStart To kEnd


                            ' Example: start (0, 0), S 10, THETArad 120 degrees; k 2 gives Xpos
                            ' -10 and Ypos 17.32. The positions are not checked against the graph
                            ' limits here.
                            Xpos = SuppX + k * MySP(i).S * Math.Cos(THETArad)
                            Ypos = SuppY + k * MySP(i).S * Math.Sin(THETArad)

                            Select Case MySP(i).Type
                                Case SupType.Tieback
                                    DrawPlan_Tieback(g, MySP(i), P3.Tiebacks(MySP(i).Index), MyN, MyXo, MyYo, Ypos, MyG, MyI, Xpos, CentAngRad)

                                Case SupType.Strut
                                    DrawPlan_Strut(g, MySP(i), P3.Struts(MySP(i).Index), MyN, MyXo, MyYo, Ypos, MyG, MyI, DS, Xpos, CentAngRad, P3)
                                Case SupType.Raker
                                    DrawPlan_Raker(g, MySP(i), P3.Struts(MySP(i).Index), MyN, MyXo, MyYo, Ypos, MyG, MyI, DS, Xpos, CentAngRad, P3)

                                Case SupType.ConcreteSlab

                                    DrawPlan_FloorSlab(g, MySP(i), P3.Slabs(MySP(i).Index), MyN, MyXo, MyYo, Ypos, MyG, MyI, SCLLOAD, Xpos, CentAngRad, P3)

                                Case SupType.FixedSupport
                                    DrawPlan_FixedSupport(g, MySP(i), MyN, MyXo, MyYo,
                                                          Ypos, MyG, MyI, Xpos, CentAngRad)

                                Case SupType.SpringSupport
                                    DrawPlan_SpringSupport(g, MySP(i), MyN, MyXo, MyYo,
                                                  Ypos, MyG, MyI, DS, Xpos, CentAngRad)
                            End Select
                        Next
                    End If

                Next
            End If

        End Sub

        ''' <summary>
        ''' Draws a fixed support as two base plates either side of a white pin, centred on the
        ''' support's screen point. Symbols for supports inactive in this stage are drawn gray.
        ''' </summary>
        Public Shared Sub DrawPlan_FixedSupport(ByRef g As Graphics, ByRef MySP As Support, ByRef MyStage As Integer,
                                         ByRef Xo As Integer, ByRef Yo As Integer,
                                         ByRef Ycoord As Double, ByRef MyG As GraphSetting, ByVal MyI As ProjectInformation,
                                         ByRef Xcoord As Double, ByRef THETArad As Double)

            Dim wh, ws As Integer   ' width at head, width at support the head
            Dim hh, hs As Integer   ' height of head, height of support (1/2 hs above and 1/2 hs below Ycnt)

            Dim PenSup, PenTop As System.Drawing.Pen
            Dim StrutBrush As System.Drawing.SolidBrush

            Dim FillBox, jFillBox As Integer
            Dim Xcnt, Ycnt, Rx, Ry, Rh As Integer

            Dim TempSize As Integer
            Dim DrawingStrutLine As Boolean = False
            ws = 8 'strut width
            wh = 18  'head width
            hs = 4 'height of the support
            hh = 4
            PenSup = New System.Drawing.Pen(Color.DimGray)
            StrutBrush = New System.Drawing.SolidBrush(Color.Red)

            ' This is the start of the code for sloping design sections
            Dim ScaleX, ScaleY As Double
            ScaleX = MyG.ScaleX
            ScaleY = MyG.ScaleY

            Dim xdir As Integer '=1 for left to right, =-1 for right to left
            Dim ydir As Integer '=1 for bottom to top, =-1 for top to bottom
            Dim Xmin, Ymin As Double
            Dim supportX As Double
            ' Ycoord is the y coordinate of the strut
            supportX = MySP.X
            If THETArad <> Math.PI Or THETArad <> 0 Then
                ' this should be the case for the other designs, so we arent using MySP.X
                supportX = Xcoord
            End If

            ' set the x dir if reverse or not
            If MyG.ReverseX = False Then
                xdir = 1
                Xmin = MyG.Xmin
            Else
                xdir = -1
                Xmin = MyG.Xmax
            End If
            'SET Y MIN BASED ON THE DIRECTION OF THE Y AXIS
            If MyG.ReverseY = False Then
                ydir = 1
                Ymin = MyG.Ymin
            Else
                ydir = -1
                Ymin = MyG.Ymax
            End If

            PenSup.Width = 1.0!
            Rx = CInt(Xo +
                                      ((supportX - Xmin) * xdir *
                                       ScaleX))

            Rh = CInt(Yo +
                                      ((Ycoord - Ymin) * ydir *
                                       ScaleY))
            PenSup.Color = System.Drawing.Color.DarkBlue

            If MySP.IsActive(MyStage) = False Then
                PenSup.Color = Color.DimGray
                StrutBrush.Color = Color.DimGray
            End If

            ' With wh 18 and ws 8, the left plate spans Rx-14 to Rx-5 and the right plate spans
            ' Rx+5 to Rx+14. Both are 4 px tall, centred on Rh, leaving a 1 px gap around the 8 px
            ' pin.
            Ry = CInt(Rx - wh / 2 - ws / 2 - 1)
            'Top of the rectangle
            Xcnt = CInt(Rh - hs / 2)
            FillBox = CInt(wh / 2)
            jFillBox = hs
            g.FillRectangle(StrutBrush, Ry, Xcnt, FillBox, jFillBox)  'base left
            g.DrawRectangle(PenSup, Ry, Xcnt, FillBox, jFillBox)

            Ry = CInt(Rx + ws / 2 + 1)
            Xcnt = CInt(Rh - hs / 2)
            g.FillRectangle(StrutBrush, Ry, Xcnt, FillBox, jFillBox)  'base lRight
            g.DrawRectangle(PenSup, Ry, Xcnt, FillBox, jFillBox)

            '%%%%%%%%%%%%%%%%%%%%%%%%%%%%% DRAW THE pin
            Rx = CInt(Rx - ws / 2)
            Rh = CInt(Rh - ws / 2)
            StrutBrush.Color = Color.White

            ' Gray is set again because the brush was just switched to white for the pin.
            If MySP.IsActive(MyStage) = False Then
                PenSup.Color = Color.DimGray
                StrutBrush.Color = Color.DimGray
            End If
            g.FillEllipse(StrutBrush, Rx, Rh, ws, ws)
            g.DrawEllipse(PenSup, Rx, Rh, ws, ws)
            PenSup.Dispose()
            StrutBrush.Dispose()

        End Sub

        ''' <summary>
        ''' Draws a spring support as a zigzag to the right of a pin. When the support is
        ''' prestressed in this stage, a load-per-length label is added.
        ''' </summary>
        Public Shared Sub DrawPlan_SpringSupport(ByRef g As Graphics, ByRef MySP As Support, ByRef MyStage As Integer,
                                             ByRef Xo As Integer, ByRef Yo As Integer,
                                             ByRef Ycoord As Double, ByRef MyG As GraphSetting, ByRef MyI As ProjectInformation,
                                             ByRef DS As DesignSection, ByRef Xcoord As Double, ByRef THETArad As Double)
            Dim wh, ws As Integer   ' width at head, width at support the head
            Dim hh, hs As Integer   ' height of head, height of support (1/2 hs above and 1/2 hs below Ycnt)

            Dim PenSup As System.Drawing.Pen
            Dim StrutBrush As System.Drawing.SolidBrush

            Dim FillBox, jFillBox As Integer
            Dim Xcnt, Ycnt, Rx, Ry, Rh As Integer

            Dim TempSize As Integer
            Dim DrawingStrutLine As Boolean = False
            ws = 8 'strut width
            wh = 18  'head width
            hs = 4 'height of the support
            hh = 4
            PenSup = New System.Drawing.Pen(Color.DimGray)
            StrutBrush = New System.Drawing.SolidBrush(Color.Red)

            Dim ScaleX, ScaleY As Double

            ScaleX = MyG.ScaleX
            ScaleY = MyG.ScaleY

            ' This is the start of the code for sloping design sections
            Dim xdir As Integer '=1 for left to right, =-1 for right to left
            Dim ydir As Integer '=1 for bottom to top, =-1 for top to bottom
            Dim Xmin, Ymin As Double
            Dim supportX As Double

            ' Ycoord is the y coordinate of the strut

            supportX = MySP.X
            If THETArad <> Math.PI Or THETArad <> 0 Then
                ' this should be the case for the other designs, so we arent using MySP.X
                supportX = Xcoord
            End If
            ' set the x dir if reverse or not
            If MyG.ReverseX = False Then
                xdir = 1
                Xmin = MyG.Xmin
            Else
                xdir = -1
                Xmin = MyG.Xmax
            End If
            'SET Y MIN BASED ON THE DIRECTION OF THE Y AXIS
            If MyG.ReverseY = False Then
                ydir = 1
                Ymin = MyG.Ymin
            Else
                ydir = -1
                Ymin = MyG.Ymax
            End If

            ' .. We have to account for the direction of the drawing screen


            PenSup.Width = 1.0!
            Rx = CInt(Xo +
                                      ((supportX - Xmin) * xdir *
                                       ScaleX))

            Rh = CInt(Yo +
                                      ((Ycoord - Ymin) * ydir *
                                       ScaleY))
            PenSup.Color = System.Drawing.Color.DarkBlue

            Dim SuppX, SuppY As Integer
            Dim YcoordOfSupELSE, XcoordOfSupp As Integer
            Dim CV_Y As Single
            If MySP.IsActive(MyStage) = False Then
                PenSup.Color = Color.DimGray
                StrutBrush.Color = Color.DimGray
                ' Inactive springs are dashed. The dash is reset to solid before the pin outline
                ' is drawn.
                PenSup.DashStyle = Drawing2D.DashStyle.Dash
            End If


            ' The zigzag alternates between Rh+4 and Rh-4 in 4 px steps: five diagonal segments
            ' from Rx to Rx+20, closed by a vertical stroke at Rx+20.
            Dim PathSprings As New GraphicsPath
            SuppX = Rx
            SuppY = Rh
            XcoordOfSupp = SuppX + hs
            YcoordOfSupELSE = Rh + hs
            PathSprings.AddLine(SuppX, SuppY, XcoordOfSupp, YcoordOfSupELSE)
            SuppX = XcoordOfSupp + hs
            SuppY = Rh - hs
            PathSprings.AddLine(XcoordOfSupp, YcoordOfSupELSE, SuppX, SuppY)
            XcoordOfSupp = SuppX + hs
            YcoordOfSupELSE = Rh + hs
            PathSprings.AddLine(SuppX, SuppY, XcoordOfSupp, YcoordOfSupELSE)
            SuppX = XcoordOfSupp + hs
            SuppY = Rh - hs
            PathSprings.AddLine(XcoordOfSupp, YcoordOfSupELSE, SuppX, SuppY)
            XcoordOfSupp = SuppX + hs
            YcoordOfSupELSE = Rh + hs
            PathSprings.AddLine(SuppX, SuppY, XcoordOfSupp, YcoordOfSupELSE)
            SuppY = Rh - hs
            PathSprings.AddLine(XcoordOfSupp, YcoordOfSupELSE, XcoordOfSupp, SuppY)
            g.DrawPath(PenSup, PathSprings)
            PathSprings.Dispose()

            Rx = CInt(Rx - ws / 2)
            'Top of the rectangle
            Ry = CInt(Rh - ws / 2)

            StrutBrush.Color = Color.White
            PenSup.DashStyle = Drawing2D.DashStyle.Solid
            If MySP.IsActive(MyStage) = False Then
                PenSup.Color = Color.DimGray
                StrutBrush.Color = Color.DimGray
            End If
            g.FillEllipse(StrutBrush, Rx, Ry, ws, ws)
            g.DrawEllipse(PenSup, Rx, Ry, ws, ws)
            ' Prestress is divided by the spacing S to give a load per length. For example, 120
            ' with S 8 gives "p 15 k/ft" when UnitSystem is 1, and kN/m otherwise. Math.Round
            ' rounds halves to even. The label sits 2 px right of the spring end and 10 px above
            ' its top.
            If MySP.IsPrestressed(MyStage) Then
                Dim Fonts As Font
                Dim MyText As String
                Dim MysingleText As Single
                Fonts = New Font("Arial", 12, FontStyle.Bold)
                If DS.MyInfo.UnitSystem = 1 Then
                    MyText = "p " & Math.Round(MySP.Prestress(MyStage) / MySP.S) & " k/ft"
                Else
                    MyText = "p " & Math.Round(MySP.Prestress(MyStage) / MySP.S) & " kN/m"
                End If
                MysingleText = XcoordOfSupp + 2
                CV_Y = SuppY - 10
                StrutBrush.Color = Color.Black
                g.DrawString(MyText, Fonts, StrutBrush, MysingleText, CV_Y)
                Fonts.Dispose()
            End If
            PenSup.Dispose()
            StrutBrush.Dispose()

        End Sub

    End Class

End Module
End Namespace
