' Reads a wall segment from the project text format, rescales its lengths when units change,
' deep-copies it into a new segment, and draws it in plan view. StringToWallSegment moves one
' shared character cursor through the string, field by field. Some groups of fields are read only
' when the file version is high enough, so they must be read in the same order the file writes
' them. DrawPlan picks either the per-item drawing or DrawPlan_BASE, and falls back to
' DrawPlan_BASE if anything throws. DrawPlan_BASE spaces the wall elements along the segment
' according to the wall type, then adds lagging panels for wall type 0.
Imports System.Drawing.Drawing2D
Imports ClipperLib
Imports DEEPEX2014.MOD_3D_BottomHoles
Imports YieldPointLink.DeepExMainModule
Namespace DEEPEX2014
Partial Module MOD_WallPerimeters


    Partial Public Class WallSegment
        'these lines are no different than bracinglines
        'we keep these cause in the past the user had the option to add segment lines or whatever instead of bracing lines

        '-1=follow parent perimeter, 0 = no arch, 1 = user defined arch %
        ''===============================""

        'clearing them later might cause problems in code

        ''these are the cuts available only for TOP and BOTTOM perimeters

        'this is to store FEM MODEL approach. Either concerntrate at the ends of bracing lines or alligned with Pile LOCATIONS

        'This option exists to avoid duplicating members when plotting the same area load on 2 connected piles for the contact area case
        'ITS A TEMPORARY FUNCTION. It should be ignored elsewhere and is saved in the file

        ''11.005 - WallSectionTag string added after ARCH




        Public Sub StringToWallSegment(ByRef e As String, ByRef n As Integer, ByRef DIVS As String, ByRef MyVER As Double, ByRef P3 As Project3D_Deep)

            ' Each field runs from cursor n up to the next DIVS. After reading a field, n moves
            ' past the text plus one character, so this code assumes DIVS is a single character.
            ' If the delimiter is missing, IndexOf returns -1 and Substring throws, so the caller
            ' gets the exception.
            Dim u As Integer = e.IndexOf(DIVS, n)
            Dim v As String = e.Substring(n, u - n)

            Me.Name = v
            n += v.Length + 1


            u = e.IndexOf(DIVS, n)
            v = e.Substring(n, u - n)
            ' CDbl parses using the current culture, so the decimal separator in the file has to
            ' match the running culture.
            Me.L1 = CDbl(v)
            n += v.Length + 1

            u = e.IndexOf(DIVS, n)
            v = e.Substring(n, u - n)
            Me.L2 = CDbl(v)
            n += v.Length + 1


            u = e.IndexOf(DIVS, n)
            v = e.Substring(n, u - n)
            ' Only the node index N1 of each end point is read here. The coordinates are looked up
            ' later from the node lists when drawing.
            Me.StartPT.N1 = CInt(v)
            n += v.Length + 1
            u = e.IndexOf(DIVS, n)
            v = e.Substring(n, u - n)
            Me.EndPT.N1 = CInt(v)

            n += v.Length + 1

            ' ToeType is the last field on its line and ends with vbCrLf rather than DIVS, so the
            ' cursor moves past two characters instead of one.
            u = e.IndexOf(vbCrLf, n)
            v = e.Substring(n, u - n)
            Me.ToeType = CInt(v)
            n += v.Length + 2

            ' Files older than 11.004 do not contain these three fields, so they get default
            ' values. Later version checks follow the same pattern.
            If MyVER >= 11.004 Then
                Me.UseCustomDS = CBool(ModMain.GetTextToCharNew(e, n, DIVS))
                Me.WallIndex = CInt(ModMain.GetTextToCharNew(e, n, DIVS))

                Me.DSindex = CInt(ModMain.GetTextToCharNew(e, n))
            Else
                Me.UseCustomDS = False
                Me.WallIndex = 0
                Me.DSindex = 0
            End If


            Me.UseIndividualElements = False ' this is for single wall segment

            If MyVER >= 17.08 Then
                ' DEFAULT WALL SECTION GROUP
                Me.Tag = ModMain.GetTextToCharNew(e, n)
            End If
            ' The list is cleared even when the file version is too old to hold bracing lines, so
            ' the segment never keeps lines left over from before the parse.
            Me.BracingLines.Clear()

            If MyVER >= 17.11 Then
                Dim co As Integer = ModMain.GetTextToCharNew(e, n)
                If co >= 0 Then
                    ' The stored value is the last index, not the count. For example, co = 2 reads
                    ' three bracing lines, and co = -1 reads none. Each FromString call moves n
                    ' forward past its own text.
                    For k As Integer = 0 To co ''BRACING LINES LIST IS CLEARED
                        Dim BL As New BracingLine3D
                        BL.FromString(e, MyVER, DIVS, n)
                        Me.BracingLines.Add(BL)
                    Next
                End If
            End If


            ' This 19.07 block comes before the 17.17 block because the file stores the fields in
            ' that order. Do not reorder these blocks by version number.
            If MyVER >= 19.07 Then
                Me.ArchMode = CInt(ModMain.GetTextToCharNew(e, n, DIVS))

                Me.ConsiderArchOnStart = CBool(ModMain.GetTextToCharNew(e, n, DIVS))

                Me.ArchPercentAtCenter = CDbl(ModMain.GetTextToCharNew(e, n, DIVS))

                Me.ArchPercentAtCorner = CDbl(ModMain.GetTextToCharNew(e, n, DIVS))

                Me.ArchUser_aByH = CDbl(ModMain.GetTextToCharNew(e, n, DIVS))


                Me.ConsiderArchOnEnd = CBool(ModMain.GetTextToCharNew(e, n))
            End If


            If MyVER >= 17.17 Then
                ' The first value is read only to move the cursor forward. After that, everything
                ' up to the end marker is handed to UpdateSegmentDxFromXMLstring. The marker
                ' "#ENDWALLSEGDX" is 13 characters, plus 2 for vbCrLf, which gives the jump of 15.
                v = ModMain.GetTextToCharNew(e, n)

                u = e.IndexOf("#ENDWALLSEGDX" & vbCrLf, n)
                v = e.Substring(n, u - n)
                Me.UpdateSegmentDxFromXMLstring(v, False, P3)
                n = u + 15
            End If
        End Sub
        ''' <summary>
        ''' Lengths are multiplied by the factor U.L; for example, L1 = 10 with U.L = 0.3048 becomes
        ''' 3.048. When doround is set, lengths are rounded to U.rL decimals. Bracing line node
        ''' lists, cuts and area loads are converted in the same call, so the whole segment stays in
        ''' one unit system.
        ''' </summary>
        Public Sub ModifyUnits(ByRef U As ModMain.UnitConversion, ByRef doround As Boolean)

            Me.L1 *= U.L
            Me.L2 *= U.L

            If doround Then

                Me.L1 = Math.Round(Me.L1, U.rL)
                Me.L2 = Math.Round(Me.L2, U.rL)

            End If
            For Each BL As BracingLine3D In BracingLines
                MOD_Draw2DPlan.NodeList_ModifyUnits(BL.PT, U, doround)
                MOD_Draw2DPlan.NodeList_ModifyUnits(BL.PTdraw, U, doround)
            Next

            ' Cuts and area loads can be Nothing, so they are checked before looping.
            If Me.Cuts IsNot Nothing Then
                For Each c As SectionForExtraction In Me.Cuts
                    c.ModifyUnits(U, doround)
                Next
            End If

            If Me.MyAreaLoads IsNot Nothing Then
                For Each AL As WallAreaLoad3D In Me.MyAreaLoads

                    AL.ModifyUnits(U, doround)
                Next
            End If


        End Sub
        ''' <summary>
        ''' SEG2 is passed ByRef and replaced with a new instance, so whatever object the caller
        ''' held before is discarded. The tag given to the constructor is overwritten straight away
        ''' by either the source tag or newTag.
        ''' </summary>
        Public Sub Copy(ByRef SEG2 As WallSegment, keepTag As Boolean, newTag As String, ByRef P3 As Project3D_Deep, Optional ByVal DoNotSetTagForBraceLines As Boolean = True)
            SEG2 = New WallSegment(Me.Tag & "c")

            If keepTag = True Then
                SEG2.Tag = Me.Tag
            Else
                SEG2.Tag = newTag
            End If


            SEG2.L1 = Me.L1
            SEG2.L2 = Me.L2
            SEG2.StartPT = Me.StartPT.clone()
            SEG2.EndPT = Me.EndPT.clone()
            SEG2.Name = Me.Name

            SEG2.ToeType = Me.ToeType

            SEG2.DSindex = Me.DSindex

            SEG2.UseCustomDS = Me.UseCustomDS

            SEG2.WallIndex = Me.WallIndex


            SEG2.ArchMode = Me.ArchMode
            SEG2.ConsiderArchOnStart = Me.ConsiderArchOnStart
            SEG2.ConsiderArchOnEnd = Me.ConsiderArchOnEnd

            SEG2.ArchPercentAtCenter = Me.ArchPercentAtCenter
            SEG2.ArchPercentAtCorner = Me.ArchPercentAtCorner

            SEG2.ArchUser_aByH = Me.ArchUser_aByH

            SEG2.LinkedDSpassWorstLoad = Me.LinkedDSpassWorstLoad
            SEG2.DoNotLinkToDesignSection = DoNotLinkToDesignSection
            SEG2.WallSectionTag = Me.WallSectionTag


            SEG2.FEM_MODEL_APPROACH = Me.FEM_MODEL_APPROACH

            SEG2.BracingLines.Clear() ''needs to ve cleared cause it was generating + containing default bracing lines
            If Me.BracingLines.Count > 0 Then

                ' Each bracing line is copied into a new BracingLine3D and added through
                ' AddBracingLine, not added to the list directly. DoNotSetTagForBraceLines is
                ' passed through and defaults to True.
                For k As Integer = 0 To Me.BracingLines.Count - 1
                    Dim BL3 As New BracingLine3D
                    Me.BracingLines(k).CopyTo(BL3, False)

                    SEG2.AddBracingLine(P3, BL3, DoNotSetTagForBraceLines)
                Next
            End If
            SEG2.AllignWithNodes = AllignWithNodes
            SEG2.UseCustomElevationStart = Me.UseCustomElevationStart
            SEG2.StartElevation = Me.StartElevation
            SEG2.EndElevation = Me.EndElevation
            SEG2.OverrideInterface = Me.OverrideInterface
            SEG2.UserInterface = Me.UserInterface

            SEG2.FEMConnectStart.TYPE = Me.ConnectionStartFixityType
            SEG2.FEMConnectEND.TYPE = Me.ConnectionEndFixityType


            'the index of the segment in the menu is not the same once the project is loaded from file


            SEG2.SEGS = WallElement3D.CloneList(Me.SEGS) 'now update wall area loads

            ' These lists are cloned instead of assigned, so editing area loads or cuts on the
            ' copy does not change the source segment.
            SEG2.MyAreaLoads = WallAreaLoad3D.CloneList(Me.MyAreaLoads)
            SEG2.Cuts = SectionForExtraction.CloneList(Me.Cuts)

            SEG2.FEMConnectEND = Me.FEMConnectEND.clone()
            SEG2.FEMConnectStart = Me.FEMConnectStart.clone()

            SEG2.IgnoreLagging = Me.IgnoreLagging
        End Sub

        ''' <summary>
        ''' The choice between the two drawing paths depends on GetSegmentDx(p3).useSingleSection.
        ''' Any exception, whether from GetSegmentDx or from DrawPlan_FromItems, leads to the base
        ''' drawing. Anything DrawPlan_FromItems already drew before failing stays on g.
        ''' </summary>
        Public Sub DrawPlan(ByRef g As Graphics, ByRef MyW As Wall, ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef MyG As GraphSetting, ByRef MyI As ProjectInformation, ByRef MyHeight As Integer, ByRef MyWidth As Integer, ByRef Xo As Double, ByRef Yo As Double, ByRef SCLP As Double, ByRef SCL As Double, ByRef C_Off As Double, ByRef TempUP As Boolean, ByRef OptDrawBlackWhite As Boolean, ByRef OptUseCutter As Boolean, ByRef OuterCutterPath As GraphicsPath, ByRef InnerCutterPath As GraphicsPath, ByRef SegmentIndex As Integer, ByRef p3 As Project3D_Deep)
            Dim buf As String = Me.Tag
            Try


                If GetSegmentDx(p3).useSingleSection Then

                    DrawPlan_BASE(g, MyW, NN, NV, MyG, MyI, MyHeight, MyWidth, Xo, Yo, SCLP, SCL, C_Off, TempUP, OptDrawBlackWhite, OptUseCutter, OuterCutterPath, InnerCutterPath, p3)
                Else

                    DrawPlan_FromItems(g, NN, NV, MyG, MyI, MyHeight, MyWidth, Xo, Yo, SCLP, SCL, C_Off, TempUP, OptDrawBlackWhite, OptUseCutter, OuterCutterPath, InnerCutterPath, SegmentIndex, p3)


                End If
            Catch ex As Exception


                DrawPlan_BASE(g, MyW, NN, NV, MyG, MyI, MyHeight, MyWidth, Xo, Yo, SCLP, SCL, C_Off, TempUP, OptDrawBlackWhite, OptUseCutter, OuterCutterPath, InnerCutterPath, p3)

            End Try


        End Sub

        ''' <summary>
        ''' Draws the segment as a row of identical wall elements between its two end nodes. It then
        ''' draws timber or concrete lagging between posts when the wall type is 0. Every exception
        ''' is caught and ignored here, so a failure stops the drawing partway without telling the
        ''' caller.
        ''' </summary>
        Public Sub DrawPlan_BASE(ByRef g As Graphics, ByRef MyW As Wall, ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef MyG As GraphSetting, ByRef MyI As ProjectInformation, ByRef MyHeight As Integer, ByRef MyWidth As Integer, ByRef Xo As Double, ByRef Yo As Double, ByRef SCLP As Double, ByRef SCL As Double, ByRef C_Off As Double, ByRef TempUP As Boolean, ByRef OptDrawBlackWhite As Boolean, ByRef OptUseCutter As Boolean, ByRef OuterCutterPath As GraphicsPath, ByRef InnerCutterPath As GraphicsPath, ByRef P3 As Project3D_Deep)


            Dim X1 As Integer
            Dim y1 As Integer
            Dim AngleROT As Double
            Dim Drawing_depth As Double

            Dim X0, Xoff As Double
            Dim Y0, Yoff As Double
            Dim AngleC As Double
            Dim i As Integer
            Dim EmptyPos As Double
            Dim dx2 As Double

            Dim WBsoil As Double
            Dim color_ As Color = Color.Empty


            Try
                ' An end point's coordinates come from the variable-node list NV when IsVar
                ' reports it, and from the fixed-node list NN otherwise.
                If Me.IsVar1() = False Then
                    X0 = NN(Me.N1()).X
                    Y0 = NN(Me.N1()).Y
                Else
                    X0 = NV(Me.N1()).X
                    Y0 = NV(Me.N1()).Y
                End If
                If Me.IsVar2() = False Then
                    Xoff = NN(Me.N2()).X
                    Yoff = NN(Me.N2()).Y
                Else
                    Xoff = NV(Me.N2()).X
                    Yoff = NV(Me.N2()).Y
                End If

                ' A zero-length segment has no direction and would make the spacing count
                ' meaningless, so it throws to the catch below and nothing is drawn.
                If X0 = Xoff And Y0 = Yoff Then
                    Throw New Exception
                End If
                Drawing_depth = Math.Sqrt(((Xoff - X0) ^ 2 + (Yoff - Y0) ^ 2))
                Dim WS As Double = MyW.S 'this variable checks the spacing between the center of the piles. 
                'not working for sheets and secant

                AngleC = Mod_Math.FindAnglefromX(Xoff, Yoff, X0, Y0)
                ' AngleROT converts the segment direction to degrees and turns it by 90. Each
                ' element symbol is rotated by this angle.
                AngleROT = AngleC * 180 / Math.PI + 90
                '''''''Draw single wall
                Select Case MyW.WallType
                    ' WS is the spacing between elements and EmptyPos is the offset of the first
                    ' element from the start node. Sheet widths (types 1, 11 and 12) are rescaled
                    ' by SCL / SCLP. Secant walls (type 2) use half of S.
                    Case 0
                        EmptyPos = 0
                    Case 1, 11
                        WS = (MyW.Sheet.b * SCL / SCLP)
                        EmptyPos = WS

                    Case 2
                        WS = MyW.S * 0.5
                        EmptyPos = 0
                    Case 3
                        EmptyPos = MyW.S * 0.5
                    Case 4

                        EmptyPos = 0
                        Select Case MyW.WallTypeClassIndex

                            Case 29, 30
                                EmptyPos = 0.5 * MyW.S
                        End Select
                    Case 5
                        EmptyPos = 0
                    Case 12
                        WS = (MyW.CorrugatedSheet.L * SCL / SCLP)
                        EmptyPos = WS
                End Select

                ' With implicit conversion, assigning a Double to an Integer rounds to the nearest
                ' whole number. For example, a length of 10 with WS = 3 gives 3.33, which becomes
                ' n = 3.
                Dim n As Integer = Drawing_depth / WS

                Dim VAL As Double = Drawing_depth / WS

                Select Case MyW.WallType
                    Case 0 ' Timber
                        ' For timber, the spacing is stretched so n spaces fill the length
                        ' exactly. With length 10 and n = 3, WS becomes 3.333 and VAL becomes 3.
                        WS = Drawing_depth / n
                        VAL = Drawing_depth / WS
                    Case 1, 11, 12 ' sheetpile
                        ' For sheets, one is subtracted: 10 / 3 - 1 = 2.33 gives n = 2 and VAL =
                        ' 2.333.
                        n = (Drawing_depth) / WS - 1
                        VAL = Drawing_depth / WS - 1
                    Case 2 ' Secant

                    Case 3 ' Contid
                        ' For contiguous piles, the usable length after EmptyPos sets the count,
                        ' with a floor of zero. With filler piles the count doubles and the
                        ' spacing halves, so main and filler positions alternate.
                        n = Math.Max(0, (Drawing_depth - EmptyPos) / WS)

                        If MyW.HasFillerPile Then
                            n = n * 2
                            WS = WS * 0.5
                        End If
                    Case 4
                        If MyW.WallTypeClassIndex = 29 Or MyW.WallTypeClassIndex = 30 Then

                            ' Wall classes 29 and 30 draw one element fewer, but never a negative
                            ' count.
                            n = n - 1
                            n = Math.Max(n, 0)

                        End If

                End Select

                If MyW.WallType <> 4 And MyW.WallType <> 3 Then
                    ' If a fraction of a spacing is left over, one more element is added to cover
                    ' it. Rounding VAL to 3 decimals stops floating-point noise from adding an
                    ' extra element. In the sheet example, 2.333 > 2 gives n = 3. Because the loop
                    ' runs 0 To n, that draws four elements.
                    If Math.Round(VAL, 3) > n Then n = n + 1
                End If
                ' B is twice the centre offset C_Off and sets the width of the detection path
                ' built around the segment.
                Dim B As Double = C_Off * 2 '<<this is from the center

                SetDetectionPath(X0, Y0, Xoff, Yoff, AngleC, B, MyG, Xo, Yo)

                For i = 0 To n

                    ' Element i sits i * WS + EmptyPos along the segment and is shifted sideways
                    ' by C_Off. It is then mapped to pixels using MyG's scale and minimum X. Y is
                    ' flipped against Ymax because screen Y grows downward.
                    X1 = CInt(Xo + (MyG.ScaleX * ((X0 + C_Off * Math.Sin(AngleC) + ((i * WS) + EmptyPos) * Math.Cos(AngleC)) - MyG.Xmin)))
                    y1 = CInt(Yo + (MyG.ScaleY * ((MyG.Ymax - Y0 - ((i * WS) + EmptyPos) * Math.Sin(AngleC)) + C_Off * Math.Cos(AngleC))))


                    Select Case MyW.WallType

                        Case 2 ' Secant
                            If MyW.Secant_MultipleEmptyPiles = True And MyW.Secant_NemptyPiles > 1 Then

                                If TempUP = False Then


                                    ' When TempUP is False and a secant wall has several empty
                                    ' piles, they are grouped around each position. With 2 piles,
                                    ' one is drawn at -dx and one at +dx. With 3 piles, one is at
                                    ' the centre and one at each of ±dx.
                                    Dim dx As Double = SecantWall_MultiplePilesOffset(MyW, 0.5 * WS, dx2)

                                    Select Case MyW.Secant_NemptyPiles
                                        Case 2
                                            'draw one pile left and one right
                                            X1 = CInt(Xo + (MyG.ScaleX * ((X0 + C_Off * Math.Sin(AngleC) + ((i * WS) + EmptyPos - dx) * Math.Cos(AngleC)) - MyG.Xmin)))
                                            y1 = CInt(Yo + (MyG.ScaleY * ((MyG.Ymax - Y0 - ((i * WS) + EmptyPos - dx) * Math.Sin(AngleC)) + C_Off * Math.Cos(AngleC))))
                                            MOD_3D_ProjectDraw.ProjectPlanDraw.DrawPlan_WallSingle(g, MyW, AngleROT, X1, y1, TempUP, SCL, SCLP, color_, OptDrawBlackWhite, OptUseCutter, OuterCutterPath, InnerCutterPath, P3, MyG)


                                            X1 = CInt(Xo + (MyG.ScaleX * ((X0 + C_Off * Math.Sin(AngleC) + ((i * WS) + EmptyPos + dx) * Math.Cos(AngleC)) - MyG.Xmin)))
                                            y1 = CInt(Yo + (MyG.ScaleY * ((MyG.Ymax - Y0 - ((i * WS) + EmptyPos + dx) * Math.Sin(AngleC)) + C_Off * Math.Cos(AngleC))))
                                            MOD_3D_ProjectDraw.ProjectPlanDraw.DrawPlan_WallSingle(g, MyW, AngleROT, X1, y1, TempUP, SCL, SCLP, color_, OptDrawBlackWhite, OptUseCutter, OuterCutterPath, InnerCutterPath, P3, MyG)


                                        Case 3
                                            MOD_3D_ProjectDraw.ProjectPlanDraw.DrawPlan_WallSingle(g, MyW, AngleROT, X1, y1, TempUP, SCL, SCLP, color_, OptDrawBlackWhite, OptUseCutter, OuterCutterPath, InnerCutterPath, P3, MyG)

                                            X1 = CInt(Xo + (MyG.ScaleX * ((X0 + C_Off * Math.Sin(AngleC) + ((i * WS) + EmptyPos - dx) * Math.Cos(AngleC)) - MyG.Xmin)))
                                            y1 = CInt(Yo + (MyG.ScaleY * ((MyG.Ymax - Y0 - ((i * WS) + EmptyPos - dx) * Math.Sin(AngleC)) + C_Off * Math.Cos(AngleC))))
                                            MOD_3D_ProjectDraw.ProjectPlanDraw.DrawPlan_WallSingle(g, MyW, AngleROT, X1, y1, TempUP, SCL, SCLP, color_, OptDrawBlackWhite, OptUseCutter, OuterCutterPath, InnerCutterPath, P3, MyG)


                                            X1 = CInt(Xo + (MyG.ScaleX * ((X0 + C_Off * Math.Sin(AngleC) + ((i * WS) + EmptyPos + dx) * Math.Cos(AngleC)) - MyG.Xmin)))
                                            y1 = CInt(Yo + (MyG.ScaleY * ((MyG.Ymax - Y0 - ((i * WS) + EmptyPos + dx) * Math.Sin(AngleC)) + C_Off * Math.Cos(AngleC))))
                                            MOD_3D_ProjectDraw.ProjectPlanDraw.DrawPlan_WallSingle(g, MyW, AngleROT, X1, y1, TempUP, SCL, SCLP, color_, OptDrawBlackWhite, OptUseCutter, OuterCutterPath, InnerCutterPath, P3, MyG)

                                    End Select

                                Else

                                    MOD_3D_ProjectDraw.ProjectPlanDraw.DrawPlan_WallSingle(g, MyW, AngleROT, X1, y1, TempUP, SCL, SCLP, color_, OptDrawBlackWhite, OptUseCutter, OuterCutterPath, InnerCutterPath, P3, MyG)
                                End If
                            Else

                                MOD_3D_ProjectDraw.ProjectPlanDraw.DrawPlan_WallSingle(g, MyW, AngleROT, X1, y1, TempUP, SCL, SCLP, color_, OptDrawBlackWhite, OptUseCutter, OuterCutterPath, InnerCutterPath, P3, MyG)

                            End If

                        Case 3
                            ' On alternating positions, filler piles are shifted sideways by
                            ' PileOffset converted to pixels with ScaleX.
                            If MyW.HasFillerPile = True And TempUP = False Then
                                Dim PS As Double = MyW.W
                                If MyW.Secant_EmptyPile_Different = True Then
                                    PS = MyW.Secant_EmptyPile_Size
                                End If
                                Dim off As Double = MyW.PileOffset * MyG.ScaleX

                                X1 = X1 - off * Math.Sin(AngleC)
                                y1 = y1 - off * Math.Cos(AngleC)
                                MOD_3D_ProjectDraw.ProjectPlanDraw.DrawPlan_WallSingle(g, MyW, AngleROT, X1, y1, TempUP, SCL, SCLP, color_, OptDrawBlackWhite, OptUseCutter, OuterCutterPath, InnerCutterPath, P3, MyG)
                            Else

                                MOD_3D_ProjectDraw.ProjectPlanDraw.DrawPlan_WallSingle(g, MyW, AngleROT, X1, y1, TempUP, SCL, SCLP, color_, OptDrawBlackWhite, OptUseCutter, OuterCutterPath, InnerCutterPath, P3, MyG)
                            End If

                        Case Else
                            MOD_3D_ProjectDraw.ProjectPlanDraw.DrawPlan_WallSingle(g, MyW, AngleROT, X1, y1, TempUP, SCL, SCLP, color_, OptDrawBlackWhite, OptUseCutter, OuterCutterPath, InnerCutterPath, P3, MyG)

                    End Select
                    ' TempUP flips after every element, so positions alternate between the two
                    ' states. TempUP is ByRef, so the caller ends up holding the state left after
                    ' the last element.
                    If TempUP = 0 Then
                        TempUP = 1
                    Else
                        TempUP = 0
                    End If
                Next

                ''DRAW LAGGING
                Dim PilaLeft As Double = EmptyPos

                Dim xa, ya As Double
                Dim D As Double
                Dim Ypost As Double

                ' Lagging is drawn only for wall type 0. The rotation is turned by 180 degrees,
                ' and AngleC is rebuilt from it in radians, so the lagging direction below uses
                ' this flipped frame.
                If MyW.WallType = 0 Then

                    AngleROT = AngleROT + 180
                    Dim AngleRot_R As Double = AngleROT * Math.PI / 180
                    AngleC = AngleROT + 90

                    AngleC *= Math.PI / 180

                    i = 0
                    ' xa and ya are the model coordinates of the first element position, since i
                    ' is 0 here.
                    xa = X0 + (C_Off * Math.Sin(AngleC)) + (((i * WS) + EmptyPos) * Math.Cos(AngleC))
                    ya = -(-Y0 - ((i * WS) + EmptyPos) * Math.Sin(AngleC) + (C_Off * Math.Cos(AngleC)))

                    ' Lagging thickness D comes from the chosen timber or concrete lagging section
                    ' and is scaled by ConvDX. Concrete lagging also supplies its arch angle,
                    ' which is passed to the concrete drawing as WBsoil. Any other LagType leaves
                    ' D at zero.
                    If MyW.LagType = 0 Then
                        D = P3.TimberLaggingSections(MyW.LagIndex_Timber).Thick * P3.GeneralInfo.ConvDX

                    ElseIf MyW.LagType = 1 Then
                        D = P3.ConcreteLaggingSections(MyW.LagIndex_Conc).MySlab.H * P3.GeneralInfo.ConvDX

                        WBsoil = (P3.ConcreteLaggingSections(MyW.LagIndex_Conc).ArchAngle)
                    End If


                    Dim Xpost As Double = xa + PilaLeft * Math.Cos(AngleRot_R) + ((MyW.Beam.D - MyW.Beam.tf)) * SCL / SCLP
                    ' WT is the clear width of one panel: the post spacing S minus two scaled web
                    ' thicknesses.
                    Dim WT As Double = MyW.S - (MyW.Beam.tw) * 2 * SCL / SCLP

                    ' There is one panel between each pair of neighbouring posts, so the loop
                    ' stops at n - 1. Each panel's position along the wall is its midpoint, S *
                    ' 0.5 + i * S.
                    For i = 0 To n - 1

                        Xpost = X0 + (C_Off * Math.Sin(AngleC)) + (((i * WS) + EmptyPos) * Math.Cos(AngleC))

                        Ypost = ya + PilaLeft * Math.Sin(AngleRot_R) + (MyW.S * 0.5 + i * MyW.S - MyW.Beam.tw * SCL / SCLP) * Math.Sin(AngleC) + (MyW.Beam.D - MyW.Beam.tf) * SCL / SCLP * Math.Sin(AngleC - Math.PI * 0.5)

                        ' LagPosition sets how far across the post depth the panel sits, measured
                        ' along AngleC - 90 degrees. -2 puts it at the post line, -1 offsets it by
                        ' D plus the flange thickness, 0 centres it, 1 uses the post depth minus
                        ' the flange, and 2 puts it beyond the full post depth plus D. Any other
                        ' value keeps the Xpost computed above.
                        Select Case MyW.LagPosition

                            Case -2
                                Xpost = xa + PilaLeft * Math.Cos(AngleRot_R) - 0 * Math.Cos(AngleC - Math.PI * 0.5) + ((MyW.S * 0.5 + i * MyW.S) * Math.Cos(AngleC))

                            Case -1
                                Xpost = xa + PilaLeft * Math.Cos(AngleRot_R) + (D + MyW.Beam.tf * SCL / SCLP) * Math.Cos(AngleC - Math.PI * 0.5) + ((MyW.S * 0.5 + i * MyW.S) * Math.Cos(AngleC))

                            Case 0
                                Xpost = xa + PilaLeft * Math.Cos(AngleRot_R) + (D * 0.5 + 0.5 * (MyW.Beam.D - MyW.Beam.tf) * SCL / SCLP) * Math.Cos(AngleC - Math.PI * 0.5) + (MyW.S * 0.5 + i * MyW.S) * Math.Cos(AngleC)

                            Case 1
                                Xpost = xa + PilaLeft * Math.Cos(AngleRot_R) + (MyW.Beam.D - MyW.Beam.tf) * SCL / SCLP * Math.Cos(AngleC - Math.PI * 0.5) + (MyW.S * 0.5 + i * MyW.S) * Math.Cos(AngleC)

                            Case 2
                                Xpost = xa + PilaLeft * Math.Cos(AngleRot_R) + (D + (MyW.Beam.D * SCL / SCLP)) * Math.Cos(AngleC - Math.PI * 0.5) + (MyW.S * 0.5 + i * MyW.S) * Math.Cos(AngleC)

                        End Select

                        ' Panels whose position falls outside MyG's model-coordinate bounds are
                        ' skipped.
                        If Ypost <= MyG.Ymax And Ypost >= MyG.Ymin Then

                            If Xpost >= MyG.Xmin And Xpost <= MyG.Xmax Then
                                'egat for contact
                                Select Case MyW.LagType
                                    ' LagType 0 draws timber lagging in brown and orange, 1 draws
                                    ' concrete lagging with the arch angle, and 2 uses the timber
                                    ' drawing in crimson and dark red.
                                    Case 0
                                        MOD_DRAW_TOP_VIEW.DrawTopViewDeepEX.DrawPlan_TimberLagging(g, MyG, D, Xpost, Ypost, WT, AngleROT, Xo, Yo, Color.Brown, SCLP, Color.Orange)

                                    Case 1
                                        MOD_DRAW_TOP_VIEW.DrawTopViewDeepEX.DrawPlan_ConcreteLagging(g, MyG, D, Xpost, Ypost, WT, AngleROT, Xo, Yo, Color.Brown, SCLP, WBsoil)

                                    Case 2
                                        MOD_DRAW_TOP_VIEW.DrawTopViewDeepEX.DrawPlan_TimberLagging(g, MyG, D, Xpost, Ypost, WT, AngleROT, Xo, Yo, Color.Crimson, SCLP, Color.DarkRed)
                                End Select
                            End If

                        End If
                    Next
                End If

            Catch ex As Exception

            End Try
        End Sub


    End Class

End Module
End Namespace
