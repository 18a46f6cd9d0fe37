' Models retaining walls made of stacked block rows inside a design section. It builds each row's
' four corner coordinates from two, three or four picked points, draws the rows, and keeps
' per-stage activation options. Each generator passes the two line points to SwapValues to order
' them, derives the angles and a per-row step, and refills MyBlockRows from the base (row 0)
' upward. It then trims the top row to P1's elevation and records Pbot, Ptop, nBlocks and Beta in
' degrees. GenerateBlockWallFromUserPoints picks a generator by point count, then sizes and
' activates the Stages list, which the stage methods keep as one MSEstageOptions per stage index.
' The two line helpers at the end let the four-point generator find where each row meets its start
' and end lines.
Namespace DEEPEX2014

Public Module MOD_MSE

    ''' <summary>
    ''' Per-stage options of one wall. MSEwall.Stages holds one per stage index, and new entries are
    ''' made through Clone so that settings carry over.
    ''' </summary>
    Public Class MSEstageOptions
        Public IsActive As Boolean
        Public UseStageActivations As Boolean
        Public ActiveTopElevation As Double

        ''' <summary>
        ''' Copies the three value fields into a new object, so changing the clone's flags never
        ''' alters the source stage.
        ''' </summary>
        Public Function Clone() As MSEstageOptions
            Clone = New MSEstageOptions
            Clone.IsActive = Me.IsActive
            Clone.UseStageActivations = Me.UseStageActivations
            Clone.ActiveTopElevation = Me.ActiveTopElevation
        End Function
    End Class

    Public Class ConcretePanel
        Public Name As String
        Public Width As Double
        Public Height As Double
        Public Length As Double

    End Class

    ''' <summary>
    ''' Appends one wall to DS.MSEwalls, growing the array by one with ReDim Preserve so existing
    ''' walls keep their indices. A Nothing array gives MaxI = -1 and so an array of one element.
    ''' The new wall takes the project's unit system for its default block size.
    ''' </summary>
    Public Sub Create_New_MSEWall(ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef PT() As ModMain.Dpoint)
        Dim MaxI As Integer
        If DS.MSEwalls Is Nothing Then MaxI = -1 Else MaxI = DS.MSEwalls.GetUpperBound(0)

        ReDim Preserve DS.MSEwalls(MaxI + 1)
        DS.MSEwalls(MaxI + 1) = New MSEwall(DS.ProjectInfo.UnitSystem)
    End Sub

    ''' <summary>
    ''' Draws every wall of the section in array order. The whole loop sits in one Try with an empty
    ''' Catch, so an exception in one wall's Draw silently ends drawing and the walls after it are
    ''' not drawn.
    ''' </summary>
    Public Sub DrawMSEWalls(ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MyN As Integer, ByRef g As Graphics, ByVal Xo As Integer, ByVal Yo As Integer, ByRef MyG As MODgraphs.GraphSetting, ByVal MyI As MODprojectInfo.ProjectInformation, _
                            ByRef ShowTransparentB As Boolean, ByRef TranLevel As Integer, ByRef ShowStressCheckB As Boolean, ByRef MyFont As System.Drawing.Font)
        If DS.MSEwalls Is Nothing Then Exit Sub

        Try
            Dim i As Integer
            For i = 0 To DS.MSEwalls.GetUpperBound(0)
                DS.MSEwalls(i).Draw(g, MyN, Xo, Yo, MyG, MyI, ShowTransparentB, TranLevel, ShowStressCheckB, MyFont)
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' One quadrilateral block. X and Y hold its four corners in drawing order, with corner 0 at
    ''' the row's base start, and the generators write Width and Height alongside them.
    ''' </summary>
    Public Class BlockBox
        Public Name As String
        Public Width As Double
        Public Height As Double
        Public Length As Double
        Public g As Double
        Public W As Double

        ''' <summary>
        ''' Sized to indices 0..3 at construction. Drawing and copying index all four without
        ''' checking, so the arrays must keep at least four entries.
        ''' </summary>
        Public X() As Double = New Double(3) {}
        Public Y() As Double = New Double(3) {}

        Public DetectPath As MOD_NewDrawingFunctions.DetectionPath

        ''' <summary>
        ''' Fills Width, Height and Length with one default set when the unit code is 1 and with a
        ''' smaller set for any other value. The corner arrays are left as they are.
        ''' </summary>
        Public Sub SetDefault(ByRef MyU As Integer)
            If MyU = 1 Then '' SI units
                Me.Width = 3
                Me.Height = 3
                Me.Length = 6
            Else
                Me.Width = 0.9
                Me.Height = 0.8
                Me.Length = 1.5
            End If

        End Sub

        ''' <summary>
        ''' Fills and outlines the block as a closed four-corner path. Each corner maps as Xpix = Xo
        ''' + (X - Xmin)·SCLX and Ypix = Yo + (Ymax - Y)·SCLY, so larger Y draws higher on screen.
        ''' For example, with Xo = Yo = 50, Xmin = 0, Ymax = 10 and both scales 20, corner (2, 3)
        ''' lands at pixel (90, 190).
        ''' </summary>
        Public Sub Draw_Blockbox(ByRef g As Graphics, ByRef MyG As MODgraphs.GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer, ByRef SCLX As Double, ByRef SCLY As Double, ByRef Fcolor As Color, ByRef MyB As SolidBrush, ByRef MyB2 As Drawing2D.HatchBrush, ByRef MyI As MODprojectInfo.ProjectInformation)
            ' Integer arrays, so each mapped Double is rounded to a whole pixel on assignment.
            Dim Xpix(3), Ypix(3) As Integer
            Dim LinePen As New Pen(Color.Black)
            Dim PathB As New Drawing2D.GraphicsPath
            Dim ConvLD As Double = 12.0
            If MyI.UnitSystem >= 2 Then ConvLD = MyI.ConvLD
            Dim SCLant As Double = SCLX / ConvLD

            Dim XP1, YP1 As Integer
            Dim i As Integer

            i = 0
            Xpix(i) = Xo + (X(i) - MyG.Xmin) * SCLX
            Ypix(i) = Yo + (MyG.Ymax - Y(i)) * SCLY

            XP1 = Xpix(i)
            YP1 = Ypix(i)

            ' Corners 1 to 3 each add the edge from the previous corner, giving three of the four
            ' sides.
            For i = 1 To 3
                Xpix(i) = Xo + (X(i) - MyG.Xmin) * SCLX
                Ypix(i) = Yo + (MyG.Ymax - Y(i)) * SCLY
                PathB.AddLine(XP1, YP1, Xpix(i), Ypix(i))
                XP1 = Xpix(i)
                YP1 = Ypix(i)

            Next

            ''----- close the line again
            PathB.AddLine(XP1, YP1, Xpix(0), Ypix(0))
            ' The closing edge above supplies the fourth side, so the hatch brush MyB2 fills the
            ' full quadrilateral before the black outline is drawn over it.
            g.FillPath(MyB2, PathB)

            g.DrawPath(LinePen, PathB)
            ' The pen and path are created and disposed here. The brushes belong to the caller,
            ' which disposes them after the whole wall is drawn.
            LinePen.Dispose()
            PathB.Dispose()


        End Sub

        ''' <summary>
        ''' Appends the same four edges as Draw_Blockbox to a path the caller owns, using the
        ''' identical corner-to-pixel mapping so the path matches the drawn block.
        ''' </summary>
        Public Sub AddToPath(ByRef GRP As Drawing2D.GraphicsPath, ByRef MyG As MODgraphs.GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer, ByRef SCLX As Double, ByRef SCLY As Double)
            Dim Xpix(3), Ypix(3) As Integer
            Dim XP1, YP1 As Integer
            Dim i As Integer

            i = 0
            Xpix(i) = Xo + (X(i) - MyG.Xmin) * SCLX
            Ypix(i) = Yo + (MyG.Ymax - Y(i)) * SCLY

            XP1 = Xpix(i)
            YP1 = Ypix(i)

            For i = 1 To 3
                Xpix(i) = Xo + (X(i) - MyG.Xmin) * SCLX
                Ypix(i) = Yo + (MyG.Ymax - Y(i)) * SCLY
                GRP.AddLine(XP1, YP1, Xpix(i), Ypix(i))
                XP1 = Xpix(i)
                YP1 = Ypix(i)

            Next

            ''----- close the line again
            GRP.AddLine(XP1, YP1, Xpix(0), Ypix(0))

        End Sub
        ''' <summary>
        ''' Copies the scalar fields and the four corners from B1 to B2; the instance it is called
        ''' on plays no part. B2's corner arrays are re-created at B1's size before copying, so B2
        ''' never shares arrays with B1. B1 must hold at least four corners, since indices 0 to 3
        ''' are always copied.
        ''' </summary>
        Public Sub Copy_Blockbox(ByRef B1 As BlockBox, ByRef B2 As BlockBox)
            Dim i, n As Integer
            B2.Name = B1.Name
            B2.Width = B1.Width
            B2.Height = B1.Height
            B2.Length = B1.Length
            B2.g = B1.g
            B2.W = B1.W


            n = B1.X.GetUpperBound(0)
            ReDim B2.X(n)
            ReDim B2.Y(n)

            For i = 0 To 3
                B2.X(i) = B1.X(i)
                B2.Y(i) = B1.Y(i)

            Next

        End Sub

    End Class

    ''' <summary>
    ''' One row of blocks at one level of the wall. The generators put one block in each row, or
    ''' several in the four-point multiple mode, and set RefPoint to a base corner of the row's
    ''' first block.
    ''' </summary>
    Public Class BlockRow
        Public Blocks As New List(Of BlockBox)

        Public ReferenceRight As Boolean

        Public RefPoint As ModMain.Dpoint

        ''' <summary>
        ''' Deep-copies B1's blocks into B2 by appending a new BlockBox for each and filling it
        ''' through Copy_Blockbox. B2.Blocks is not cleared first, so it must start empty for index
        ''' i to reach the block just added; MSEwall.Copy passes a fresh BlockRow for this. When
        ''' B1.Blocks is Nothing, B2 ends with no blocks.
        ''' </summary>
        Public Sub Copy_Blockrow(ByRef B1 As BlockRow, ByRef B2 As BlockRow)
            Dim i, k As Integer
            If B1.Blocks Is Nothing Then
                B2.Blocks.Clear()
            Else
                k = B1.Blocks.Count - 1
                For i = 0 To k
                    B2.Blocks.Add(New BlockBox)
                    B1.Blocks(i).Copy_Blockbox(B1.Blocks(i), B2.Blocks(i))
                Next
            End If

            B2.ReferenceRight = B1.ReferenceRight
            B2.RefPoint.X = B1.RefPoint.X
            B2.RefPoint.Y = B1.RefPoint.Y
        End Sub

    End Class

    ''' <summary>
    ''' One wall: its generated block rows, its geometry summary (Pbot, Ptop, Beta, AlphaBase,
    ''' nBlocks) and its per-stage options. A generator that runs to the end rewrites MyBlockRows
    ''' and the summary together.
    ''' </summary>
    Public Class MSEwall
        Public Name As String
        '''Primary input Variables
        Public WallType As Integer '' 0 : no reinforcement, 1 block wall, 2 panelized 
        Public DELTA As Double
        Public Nd As Integer
        Public Y As Double
        ''' <summary>
        ''' The generators set Ptop to corner 3 of the top row's first block and Pbot to corner 0 of
        ''' the base row's first block.
        ''' </summary>
        Public Ptop As ModMain.Dpoint
        Public Pbot As ModMain.Dpoint
        ''' <summary>
        ''' Stored in degrees, converted by the generators from the radian value they compute.
        ''' </summary>
        Public Beta As Double
        ''' <summary>
        ''' True when, after the two points are ordered, P1.X &gt; P2.X; equal X counts as False. It
        ''' selects the mirrored corner formulas and reference points throughout generation.
        ''' </summary>
        Public ReinforcementIsR As Boolean
        ''' <summary>
        ''' Three entries, indices 0 to 2, which Copy copies one by one.
        ''' </summary>
        Public gType() As Double = New Double(2) {}

        '' Block wall
        Public nBlocks As Integer

        '' Panelized wall
        Public UseConcreteFooting As Boolean
        Public FootB As Double
        Public FootT As Double
        ''' <summary>
        ''' Base angle in degrees: 0 after the two-point generator, otherwise the P3-P2 angle,
        ''' mirrored first when ReinforcementIsR.
        ''' </summary>
        Public AlphaBase As Double
        Public SlabIndex As Integer

        '' gabion major propeties
        Public GB_UseCustom As Boolean
        Public GabionRows As Integer

        ''' <summary>
        ''' Template block whose Height sets the row step in the two- and three-point generators.
        ''' The constructor gives it unit-dependent defaults.
        ''' </summary>
        Public Gabion As BlockBox
        ''' <summary>
        ''' Refilled by the generators, so after a complete run it holds nBlocks + 1 rows.
        ''' </summary>
        Public MyBlockRows As List(Of BlockRow) = New List(Of BlockRow)

        Public SoilReinforcements As New List(Of MOD_SoilReinforcement.SoilReinforcement)

        ''' <summary>
        ''' Kept at one entry per stage index by RedimInputParameters; index i holds stage i's
        ''' options.
        ''' </summary>
        Public Stages As New List(Of MSEstageOptions)

        Public DetectPath As MOD_NewDrawingFunctions.DetectionPath

        ''' <summary>
        ''' MyU is passed only to SetDefault, to size the template block.
        ''' </summary>
        Public Sub New(ByRef MyU As Integer)
            Me.Name = "MSE Wall"
            Me.Gabion = New BlockBox
            Me.Gabion.SetDefault(MyU)
        End Sub

        Public Function ToString(ByRef DIV As String, ByRef MyVER As Double) As String

        End Function

        ''' <summary>
        ''' Chooses the generator from the upper bound of X: 1, 2 or 3 means two, three or four
        ''' points, with Y read at the same indices. Any other count generates nothing, but Stages
        ''' is still resized to N + 1 entries and stages MyN through N are set active. For example,
        ''' MyN = 2 and N = 4 activate stages 2, 3 and 4.
        ''' </summary>
        Public Sub GenerateBlockWallFromUserPoints(ByRef X() As Double, ByRef Y() As Double, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MyN As Integer)
            Dim N As Integer
            Select Case X.GetUpperBound(0)
                Case 1 ''block is defined with 2 points
                    Dim P1, P2 As New ModMain.Dpoint
                    P1.X = X(0) : P2.X = X(1)
                    P1.Y = Y(0) : P2.Y = Y(1)
                    Me.GenerateBlockWallFromTwoPoints(P1, P2)

                Case 2  ''block is defined with 3 points
                    Dim P1, P2, P3 As New ModMain.Dpoint
                    P1.X = X(0) : P2.X = X(1) : P3.X = X(2)
                    P1.Y = Y(0) : P2.Y = Y(1) : P3.Y = Y(2)
                    Me.GenerateBlockWallFromThreePoints(P1, P2, P3)

                Case 3  ''block is defined with 4 points
                    Dim P1, P2, P3, P4 As New ModMain.Dpoint
                    P1.X = X(0) : P2.X = X(1) : P3.X = X(2) : P4.X = X(3)
                    P1.Y = Y(0) : P2.Y = Y(1) : P3.Y = Y(2) : P4.Y = Y(3)
                    Me.GenerateBlockWallFromFourPoints(P1, P2, P3, P4, DS.ProjectInfo)
            End Select

            N = DS.GetNumberOfStages
            Me.RedimInputParameters(N)
            Me.SetActiveFrom(MyN, N, True, False)
        End Sub

        ''' <summary>
        ''' Builds the rows from the two points alone, sized by the Gabion template.
        ''' </summary>
        Public Sub GenerateBlockWallFromTwoPoints(ByRef P1 As ModMain.Dpoint, ByRef P2 As ModMain.Dpoint)
            Me.Pass_coordinates_to_blocks(P1, P2, Me.Gabion)
        End Sub
        Public Sub GenerateBlockWallFromThreePoints(ByRef P1 As ModMain.Dpoint, ByRef P2 As ModMain.Dpoint, ByRef P3 As ModMain.Dpoint)
            Me.Pass_coordinates_to_blocks_ThreePTs(P1, P2, P3, Me.Gabion)

        End Sub
        Public Sub GenerateBlockWallFromFourPoints(ByRef P1 As ModMain.Dpoint, ByRef P2 As ModMain.Dpoint, ByRef P3 As ModMain.Dpoint, ByRef P4 As ModMain.Dpoint, ByRef MyI As MODprojectInfo.ProjectInformation)
            Me.Pass_coordinates_to_blocks_FourPTs(P1, P2, P3, P4, MyI)
        End Sub


        ''' <summary>
        ''' Stacks blocks along the P1-P2 line starting at P2, with a zero base angle, so each block
        ''' is an axis-aligned rectangle until the top trim. The step per row is LH = |Height /
        ''' cos(Beta)| with Beta = AngleMch - HPI. The row count is N = Int(TotalLength / LH), at
        ''' least 1.
        ''' </summary>
        Public Sub Pass_coordinates_to_blocks(ByVal P1 As ModMain.Dpoint, ByVal P2 As ModMain.Dpoint, ByRef BB As BlockBox)

            Dim x1, x2 As Double
            Dim y1, y2 As Double
            Dim TotalLength, DY, DX, LH, LH2, TotalHeight As Double
            Dim AngleBase, AngleMch, DeltaBase, Beta As Double
            Dim UsePNT3 As Boolean
            Dim DeltaHeight As Double

            Dim j, N As Integer

            ' The Y pair and the X pair go to SwapValues together, keeping each point's
            ' coordinates matched; the code below takes P1 as the upper point and P2 as the base
            ' start.
            If P1.Y < P2.Y Then
                SwapValues(P1.Y, P2.Y)
                SwapValues(P1.X, P2.X)
            End If

            If P1.X <= P2.X Then Me.ReinforcementIsR = False Else Me.ReinforcementIsR = True

            DX = P2.X - P1.X
            DY = P1.Y - P2.Y

            '' total length of the reinforced area
            TotalLength = System.Math.Sqrt(DX ^ 2 + DY ^ 2)

            AngleMch = FindAnglefromX(P1.X, P1.Y, P2.X, P2.Y)

            ' Two-point walls have no base tilt: DeltaHeight is 0 radians, which the one-block
            ' helper below receives as its angle.
            DeltaBase = 0
            UsePNT3 = Me.ReinforcementIsR

            DeltaHeight = DeltaBase * Math.PI / 180
            Beta = AngleMch - DeltaHeight - HPI
            Me.AlphaBase = 0
            ''
            LH = System.Math.Abs(BB.Height / System.Math.Cos(Beta))

            ' (x2, y2) is the offset from one row's start to the next along the line's direction.
            ' y2 is made non-negative, so rows never step downward.
            x2 = System.Math.Cos(AngleMch) * LH
            y2 = System.Math.Abs(System.Math.Sin(AngleMch) * LH)

            ' Int truncates, e.g. TotalLength 10 and LH 3 give N = 3 and rows 0 to 3, four rows;
            ' the top one is trimmed to P1 further down.
            N = Int(TotalLength / System.Math.Abs(LH))
            If N < 1 Then N = 1

            ' Arrays run 0..N. Xs/Ys hold each row's first corner, Xe/Ye its second, X3/y3 its
            ' third and X4/y4 its fourth, filled by the one-block helper.
            Dim Xs(N), Xe(N) As Double
            Dim Ys(N), Ye(N) As Double
            Dim X3(N), X4(N), y3(N), y4(N) As Double

            Xs(0) = P2.X
            Ys(0) = P2.Y
            Dim k As Integer
            Dim DIF As Double

            ' Row starts march from P2 by the fixed step; e.g. P2 = (0, 0) and step (0.2, 0.8) put
            ' row 2 at (0.4, 1.6).
            For j = 1 To N
                Xs(j) = Xs(j - 1) + x2
                Ys(j) = Ys(j - 1) + y2
            Next

            ' The helper takes height before width. With angle 0 and start (0, 0), Width 0.9 and
            ' Height 0.8, it returns (0.9, 0), (0.9, 0.8) and (0, 0.8).
            For j = 0 To N
                Me.Pass_coordinates_to_One_block_ReinLeft(P1, P2, Xs(j), Xe(j), X3(j), X4(j), Ys(j), Ye(j), y3(j), y4(j), BB.Height, BB.Width, DeltaHeight)
            Next


            '' last modifications to the last block
            '' correct width and angle and elevation
            Dim xx As Double = System.Math.Abs(P1.X - X4(N))
            ' The top row's upper edge is lowered by the vertical gap between its top corner and
            ' P1. When the stack overshoots P1, this puts the top at P1's elevation: e.g. y4(N) =
            ' 10.4 with P1.Y = 10 lowers both upper corners by 0.4.
            Dim yy As Double = System.Math.Abs(P1.Y - y4(N))
            y3(N) = y3(N) - yy
            y4(N) = y4(N) - yy


            ''''''''''---------Start of Generation of the Gabion Blocks
            ''''Create Internal Rows of Gabion Blocks
            '' the quay wall here defined with two points only
            '' MyBlockRows (0 ) should be at the base of reinforced fill
            Me.MyBlockRows.Clear()

            ' Left-side walls keep the computed corners. Right-side walls shift every corner, and
            ' the reference point, left by the block width, so the blocks sit on the other side of
            ' the line.
            If Not Me.ReinforcementIsR Then
                For j = 0 To N
                    Me.MyBlockRows.Add(New BlockRow)
                    Me.MyBlockRows(j).Blocks.Add(New BlockBox)
                    Me.MyBlockRows(j).Blocks(0).X(0) = Xs(j)
                    Me.MyBlockRows(j).Blocks(0).Y(0) = Ys(j)
                    Me.MyBlockRows(j).Blocks(0).X(1) = Xe(j)
                    Me.MyBlockRows(j).Blocks(0).Y(1) = Ye(j)
                    Me.MyBlockRows(j).Blocks(0).X(2) = X3(j)
                    Me.MyBlockRows(j).Blocks(0).Y(2) = y3(j)
                    Me.MyBlockRows(j).Blocks(0).X(3) = X4(j)
                    Me.MyBlockRows(j).Blocks(0).Y(3) = y4(j)
                    Me.MyBlockRows(j).Blocks(0).Width = BB.Width
                    Me.MyBlockRows(j).Blocks(0).Height = BB.Height

                    Me.MyBlockRows(j).RefPoint.X = Xs(j)
                    Me.MyBlockRows(j).RefPoint.Y = Ys(j)


                Next

            Else

                For j = 0 To N
                    Me.MyBlockRows.Add(New BlockRow)
                    Me.MyBlockRows(j).Blocks.Add(New BlockBox)
                    Me.MyBlockRows(j).Blocks(0).X(0) = Xs(j) - BB.Width
                    Me.MyBlockRows(j).Blocks(0).Y(0) = Ys(j)
                    Me.MyBlockRows(j).Blocks(0).X(1) = Xe(j) - BB.Width
                    Me.MyBlockRows(j).Blocks(0).Y(1) = Ye(j)
                    Me.MyBlockRows(j).Blocks(0).X(2) = X3(j) - BB.Width
                    Me.MyBlockRows(j).Blocks(0).Y(2) = y3(j)
                    Me.MyBlockRows(j).Blocks(0).X(3) = X4(j) - BB.Width
                    Me.MyBlockRows(j).Blocks(0).Y(3) = y4(j)
                    Me.MyBlockRows(j).Blocks(0).Width = BB.Width
                    Me.MyBlockRows(j).Blocks(0).Height = BB.Height

                    Me.MyBlockRows(j).RefPoint.X = Xe(j) - BB.Width
                    Me.MyBlockRows(j).RefPoint.Y = Ye(j)

                Next


            End If

            ' After trimming, the top row's Height becomes the length of its edge from corner 0 to
            ' corner 3. The right-side shift moves both ends equally, so the length is the same
            ' for either side.
            Me.MyBlockRows(N).Blocks(0).Height = System.Math.Sqrt((X4(N) - Xs(N)) ^ 2 + (y4(N) - Ys(N)) ^ 2)

            ' Read from the built rows, so they include the right-side shift and the top trim.
            Me.Pbot.X = Me.MyBlockRows(0).Blocks(0).X(0)
            Me.Pbot.Y = Me.MyBlockRows(0).Blocks(0).Y(0)
            Me.Ptop.X = Me.MyBlockRows(N).Blocks(0).X(3)
            Me.Ptop.Y = Me.MyBlockRows(N).Blocks(0).Y(3)

            ' nBlocks is N, one less than the number of rows built.
            Me.nBlocks = N
            Me.Beta = Beta * 180 / Math.PI
        End Sub


        ''' <summary>
        ''' Works like the two-point generator, but the base follows the P2-P3 direction. AngleBase
        ''' is the P3-P2 angle, each block's width along the base is the P2-P3 distance, and Beta
        ''' also subtracts AngleBase. Rows are stacked along P1-P2 with step |Height / cos(Beta)|.
        ''' </summary>
        Public Sub Pass_coordinates_to_blocks_ThreePTs(ByRef P1 As ModMain.Dpoint, ByRef P2 As ModMain.Dpoint, ByRef P3 As ModMain.Dpoint, ByRef BB As BlockBox, Optional ByVal GenerateMult As Boolean = False)

            Dim x1, x2 As Double
            Dim y1, y2 As Double
            Dim TotalLength, DY, DX, LH, LH2, TotalHeight As Double
            Dim AngleBase, AngleMch, DeltaBase, Beta As Double
            Dim UsePNT3 As Boolean
            Dim DeltaHeight As Double

            Dim j, N As Integer

            ' P1 and P2 are ByRef here, so it is the caller's points that are passed to
            ' SwapValues.
            If P1.Y < P2.Y Then
                SwapValues(P1.Y, P2.Y)
                SwapValues(P1.X, P2.X)
            End If

            If P1.X <= P2.X Then Me.ReinforcementIsR = False Else Me.ReinforcementIsR = True

            DX = P2.X - P1.X
            DY = P1.Y - P2.Y

            '' total length of the reinforced area
            TotalLength = System.Math.Sqrt(DX ^ 2 + DY ^ 2)
            AngleMch = FindAnglefromX(P1.X, P1.Y, P2.X, P2.Y)
            AngleBase = FindAnglefromX(P3.X, P3.Y, P2.X, P2.Y)

            ' For right-side walls the base angle is mirrored about HPI (HPI·2 - AngleBase) before
            ' Beta and AlphaBase are derived.
            If Me.ReinforcementIsR Then AngleBase = HPI * 2 - AngleBase

            If Me.ReinforcementIsR Then
                Beta = HPI - AngleMch - AngleBase
            Else
                Beta = AngleMch - AngleBase - HPI
            End If
            ' TotalHeight, the P2-P3 distance, goes to the helpers as the block width along the
            ' base and is also stored as each block's Width.
            TotalHeight = Math.Sqrt((P3.Y - P2.Y) ^ 2 + (P3.X - P2.X) ^ 2)

            Me.AlphaBase = AngleBase * 180 / Math.PI
            LH = System.Math.Abs(BB.Height / System.Math.Cos(Beta))
            x2 = System.Math.Cos(AngleMch) * LH
            y2 = System.Math.Abs(System.Math.Sin(AngleMch) * LH)

            N = Int(TotalLength / System.Math.Abs(LH))
            If N < 1 Then N = 1

            Dim Xs(N), Xe(N) As Double
            Dim Ys(N), Ye(N) As Double
            Dim X3(N), X4(N), y3(N), y4(N) As Double

            Xs(0) = P2.X
            Ys(0) = P2.Y
            Dim k As Integer
            Dim DIF As Double

            For j = 1 To N
                Xs(j) = Xs(j - 1) + x2
                Ys(j) = Ys(j - 1) + y2
            Next

            ' The left helper lays each base toward +X along AngleBase and the right helper toward
            ' -X; both raise the upper corners by Height perpendicular to the base.
            If Not Me.ReinforcementIsR Then
                For j = 0 To N
                    Me.Pass_coordinates_to_One_block_ReinLeft(P1, P2, Xs(j), Xe(j), X3(j), X4(j), Ys(j), Ye(j), y3(j), y4(j), BB.Height, TotalHeight, AngleBase)
                Next
            Else
                For j = 0 To N
                    Me.Pass_coordinates_to_One_block_ReinRight(P1, P2, Xs(j), Xe(j), X3(j), X4(j), Ys(j), Ye(j), y3(j), y4(j), BB.Height, TotalHeight, AngleBase)
                Next
            End If


            If Not Me.ReinforcementIsR Then
                '' last modifications to the last block
                '' correct width and angle and elevation
                Dim yy As Double = System.Math.Abs(P1.Y - y4(N))
                ' The top row is trimmed to P1's height as in the two-point case, and its upper
                ' corners also move sideways by yy·|tan(AngleBase)|: right for left-side walls,
                ' left for right-side ones. For example, yy = 0.5 and tan = 0.1 move them 0.05.
                Dim xx As Double = System.Math.Abs(yy * System.Math.Tan(AngleBase))
                X3(N) = X3(N) + xx
                X4(N) = X4(N) + xx
                y3(N) = y3(N) - yy
                y4(N) = y4(N) - yy
            Else

                Dim yy As Double = System.Math.Abs(P1.Y - y4(N))
                Dim xx As Double = System.Math.Abs(yy * System.Math.Tan(AngleBase))
                X3(N) = X3(N) - xx
                X4(N) = X4(N) - xx
                y3(N) = y3(N) - yy
                y4(N) = y4(N) - yy

            End If

            ''''''''''---------Start of Generation of the Gabion Blocks
            ''''Create Internal Rows of Gabion Blocks
            '' MyBlockRows (0 ) should be at the base of reinforced fill
            Me.MyBlockRows.Clear()

            If Not GenerateMult Then
                For j = 0 To N
                    Me.MyBlockRows.Add(New BlockRow)
                    Me.MyBlockRows(j).Blocks.Add(New BlockBox)
                    Me.MyBlockRows(j).Blocks(0).X(0) = Xs(j)
                    Me.MyBlockRows(j).Blocks(0).Y(0) = Ys(j)
                    Me.MyBlockRows(j).Blocks(0).X(1) = Xe(j)
                    Me.MyBlockRows(j).Blocks(0).Y(1) = Ye(j)
                    Me.MyBlockRows(j).Blocks(0).X(2) = X3(j)
                    Me.MyBlockRows(j).Blocks(0).Y(2) = y3(j)
                    Me.MyBlockRows(j).Blocks(0).X(3) = X4(j)
                    Me.MyBlockRows(j).Blocks(0).Y(3) = y4(j)
                    Me.MyBlockRows(j).Blocks(0).Width = TotalHeight
                    Me.MyBlockRows(j).Blocks(0).Height = BB.Height

                    ' The reference point is corner 0 for left-side walls and corner 1, the base
                    ' end placed by the right helper, for right-side walls.
                    If Not Me.ReinforcementIsR Then
                        Me.MyBlockRows(j).RefPoint.X = Xs(j)
                        Me.MyBlockRows(j).RefPoint.Y = Ys(j)
                    Else
                        Me.MyBlockRows(j).RefPoint.X = Xe(j)
                        Me.MyBlockRows(j).RefPoint.Y = Ye(j)
                    End If
                Next

            Else
                Dim SideMaxLength As Double = 3
                If MOD_3D_Project.Project3D.GeneralInfo.UnitSystem > 1 Then SideMaxLength = 1

                For j = 0 To N
                    Me.MyBlockRows.Add(New BlockRow)
                    Me.MyBlockRows(j).Blocks.Add(New BlockBox)
                    Me.MyBlockRows(j).Blocks(0).X(0) = Xs(j)
                    Me.MyBlockRows(j).Blocks(0).Y(0) = Ys(j)
                    Me.MyBlockRows(j).Blocks(0).X(1) = Xe(j)
                    Me.MyBlockRows(j).Blocks(0).Y(1) = Ye(j)
                    Me.MyBlockRows(j).Blocks(0).X(2) = X3(j)
                    Me.MyBlockRows(j).Blocks(0).Y(2) = y3(j)
                    Me.MyBlockRows(j).Blocks(0).X(3) = X4(j)
                    Me.MyBlockRows(j).Blocks(0).Y(3) = y4(j)
                    Me.MyBlockRows(j).Blocks(0).Width = TotalHeight
                    Me.MyBlockRows(j).Blocks(0).Height = BB.Height

                    If Not Me.ReinforcementIsR Then
                        Me.MyBlockRows(j).RefPoint.X = Xs(j)
                        Me.MyBlockRows(j).RefPoint.Y = Ys(j)
                    Else
                        Me.MyBlockRows(j).RefPoint.X = Xe(j)
                        Me.MyBlockRows(j).RefPoint.Y = Ye(j)
                    End If
                Next
            End If


            ' The top row's Height becomes its trimmed edge length from corner 0 to corner 3.
            Me.MyBlockRows(N).Blocks(0).Height = System.Math.Sqrt((X4(N) - Xs(N)) ^ 2 + (y4(N) - Ys(N)) ^ 2)

            Me.Pbot.X = Me.MyBlockRows(0).Blocks(0).X(0)
            Me.Pbot.Y = Me.MyBlockRows(0).Blocks(0).Y(0)
            Me.Ptop.X = Me.MyBlockRows(N).Blocks(0).X(3)
            Me.Ptop.Y = Me.MyBlockRows(N).Blocks(0).Y(3)

            Me.nBlocks = N
            Me.Beta = Beta * 180 / Math.PI

        End Sub


        ''' <summary>
        ''' Builds rows between two lines: the P1-P2 line where each row starts and the P4-P3 line
        ''' where it ends, with each base parallel to P2-P3. Row 0 spans P2 to P3. Each next base
        ''' runs through the previous row's top start (Xe, Ye), and its ends come from intersecting
        ''' it with the two lines, so the row lengths dL vary as the lines converge or diverge.
        ''' </summary>
        Public Sub Pass_coordinates_to_blocks_FourPTs(ByRef P1 As ModMain.Dpoint, ByRef P2 As ModMain.Dpoint, ByRef P3 As ModMain.Dpoint, ByRef P4 As ModMain.Dpoint, ByRef MyI As MODprojectInfo.ProjectInformation, Optional ByVal GenerateMult As Boolean = False)

            Dim x1, x2 As Double
            Dim y1, y2 As Double
            Dim TotalLength, DY, DX, LH, LH2, TotalHeight As Double
            Dim AngleBase, AngleMch, DeltaBase, Beta As Double
            Dim UsePNT3 As Boolean
            Dim DeltaHeight As Double

            Dim j, N As Integer

            If P1.Y < P2.Y Then
                SwapValues(P1.Y, P2.Y)
                SwapValues(P1.X, P2.X)
            End If

            If P1.X <= P2.X Then Me.ReinforcementIsR = False Else Me.ReinforcementIsR = True

            '' actual gabion side-length used
            Dim BrickW As Double
            DX = P2.X - P1.X
            DY = P1.Y - P2.Y

            '' total length of the reinforced area
            TotalLength = System.Math.Sqrt(DX ^ 2 + DY ^ 2)
            AngleMch = FindAnglefromX(P1.X, P1.Y, P2.X, P2.Y)
            AngleBase = FindAnglefromX(P3.X, P3.Y, P2.X, P2.Y)

            If Me.ReinforcementIsR Then AngleBase = HPI * 2 - AngleBase

            If Me.ReinforcementIsR Then
                Beta = HPI - AngleMch - AngleBase
            Else
                Beta = AngleMch - AngleBase - HPI
            End If

            Me.AlphaBase = AngleBase * 180 / Math.PI
            ' Row thickness BrickW depends only on the unit code: 3.0 for code 1 and 0.8 for any
            ' other.
            If MyI.UnitSystem = 1 Then
                BrickW = 3.0
            Else
                BrickW = 0.8
            End If

            LH = System.Math.Abs(BrickW / System.Math.Cos(Beta))

            x2 = System.Math.Cos(AngleMch) * LH
            y2 = System.Math.Abs(System.Math.Sin(AngleMch) * LH)

            ' The row count comes from the P1-P2 length and the step LH = |BrickW / cos(Beta)|, at
            ' least 1; e.g. length 4 and LH 0.8 give N = 5 and six rows.
            N = Int(TotalLength / System.Math.Abs(LH))
            If N < 1 Then N = 1

            Dim Xs(N), X4(N), Xe(N) As Double
            Dim Ys(N), y4(N), Ye(N) As Double
            Dim X3(N) As Double
            Dim y3(N) As Double
            Dim dL(N) As Double

            Xs(0) = P2.X
            Ys(0) = P2.Y
            X3(0) = P3.X
            y3(0) = P3.Y

            ' The upper corners sit BrickW from the base corners, perpendicular to the base. In X
            ' they move by -BrickW·sin(AngleBase) for left-side walls and by
            ' +BrickW·sin(AngleBase) for right-side ones; in Y both move up by
            ' BrickW·cos(AngleBase). With AngleBase 0 this is straight up by BrickW.
            If Not Me.ReinforcementIsR Then
                X4(0) = X3(0) - BrickW * System.Math.Sin(AngleBase)
                y4(0) = y3(0) + BrickW * System.Math.Cos(AngleBase)
                Xe(0) = Xs(0) - BrickW * System.Math.Sin(AngleBase)
                Ye(0) = Ys(0) + BrickW * System.Math.Cos(AngleBase)
            Else
                X4(0) = X3(0) + BrickW * System.Math.Sin(AngleBase)
                y4(0) = y3(0) + BrickW * System.Math.Cos(AngleBase)
                Xe(0) = Xs(0) + BrickW * System.Math.Sin(AngleBase)
                Ye(0) = Ys(0) + BrickW * System.Math.Cos(AngleBase)
            End If
            dL(0) = System.Math.Sqrt((P3.X - P2.X) ^ 2 + (P3.Y - P2.Y) ^ 2)
            Dim xx, yy As Double
            Dim m1, m2, m3 As Double
            Dim ISIntesection As Boolean

            If GenerateMult Then
                ' Multiple mode rounds the row length up to a whole number of bricks, comparing at
                ' 3 decimals so floating noise adds no brick. For example, dL 5.0 with BrickW 0.8
                ' gives Int(6.25)·0.8 = 4.8 < 5.0, so dL becomes 5.6; an exact 4.8 stays 4.8.
                Dim xs1 As Double = Int(dL(0) / BrickW) * BrickW
                If Math.Round(xs1, 3) < Math.Round(dL(0), 3) Then xs1 = xs1 + BrickW : dL(0) = xs1
            End If

            ' Slopes of the base (P2-P3), start line (P1-P2) and end line (P4-P3). A vertical line
            ' gets the large fixed slope that Calculate_Line_Direction returns.
            m1 = Calculate_Line_Direction(P2, P3)
            m2 = Calculate_Line_Direction(P1, P2)
            m3 = Calculate_Line_Direction(P4, P3)


            For j = 1 To N

                ISIntesection = False
                ' The next base line passes through the previous row's top start with slope m1;
                ' where it meets the start line through P1 is this row's corner 0. On equal slopes
                ' the sub returns at once, leaving MyBlockRows, Pbot, Ptop, nBlocks and Beta at
                ' their earlier values while ReinforcementIsR and AlphaBase already hold the new
                ' ones.
                Find_two_lines_intersection(m1, m2, Xe(j - 1), Ye(j - 1), P1.X, P1.Y, ISIntesection, xx, yy)
                If ISIntesection Then
                    Exit Sub
                End If

                Xs(j) = xx
                Ys(j) = yy

                ISIntesection = False
                ' The same base line meets the end line through P4 to give the row's far base
                ' corner (X3, y3).
                Find_two_lines_intersection(m1, m3, Xe(j - 1), Ye(j - 1), P4.X, P4.Y, ISIntesection, xx, yy)
                If ISIntesection Then
                    Exit Sub
                End If

                X3(j) = xx
                y3(j) = yy

                If Not Me.ReinforcementIsR Then
                    X4(j) = X3(j) - BrickW * System.Math.Sin(AngleBase)
                    y4(j) = y3(j) + BrickW * System.Math.Cos(AngleBase)
                    Xe(j) = Xs(j) - BrickW * System.Math.Sin(AngleBase)
                    Ye(j) = Ys(j) + BrickW * System.Math.Cos(AngleBase)
                Else
                    X4(j) = X3(j) + BrickW * System.Math.Sin(AngleBase)
                    y4(j) = y3(j) + BrickW * System.Math.Cos(AngleBase)
                    Xe(j) = Xs(j) + BrickW * System.Math.Sin(AngleBase)
                    Ye(j) = Ys(j) + BrickW * System.Math.Cos(AngleBase)
                End If

                ' Row length along the base, from corner 0 to the far base corner, rounded up the
                ' same way in multiple mode.
                dL(j) = System.Math.Sqrt((X3(j) - Xs(j)) ^ 2 + (y3(j) - Ys(j)) ^ 2)
                If GenerateMult Then
                    Dim xs2 As Double = Int(dL(j) / BrickW) * BrickW
                    If Math.Round(xs2, 3) < Math.Round(dL(j), 3) Then xs2 = xs2 + BrickW : dL(j) = xs2
                End If
            Next

            If Not Me.ReinforcementIsR Then
                '' last modifications to the last block
                '' correct width and angle and elevation
                Dim yy1 As Double = System.Math.Abs(P1.Y - Ye(N))
                ' The top trim works as in the three-point case, but it is measured from Ye(N) and
                ' moves this layout's top corners, Xe/Ye and X4/y4.
                Dim xx1 As Double = System.Math.Abs(yy1 * System.Math.Tan(AngleBase))
                X4(N) = X4(N) + xx1
                Xe(N) = Xe(N) + xx1
                y4(N) = y4(N) - yy1
                Ye(N) = Ye(N) - yy1
            Else

                Dim yy1 As Double = System.Math.Abs(P1.Y - Ye(N))
                Dim xx1 As Double = System.Math.Abs(yy1 * System.Math.Tan(AngleBase))
                X4(N) = X4(N) - xx1
                Xe(N) = Xe(N) - xx1
                y4(N) = y4(N) - yy1
                Ye(N) = Ye(N) - yy1
            End If

            ''''''''''---------Start of Generation of the Gabion Blocks
            ''''Create Internal Rows of Gabion Blocks
            '' MyBlockRows (0 ) should be at the base of reinforced fill
            Me.MyBlockRows.Clear()

            ' Corner order here is start base, far base, far top, start top, so corner 3 is (Xe,
            ' Ye); in the other generators corner 3 is (X4, y4). The reference point is the start
            ' base for left-side walls and the far base for right-side walls.
            If Not GenerateMult Then

                For j = 0 To N
                    Me.MyBlockRows.Add(New BlockRow)
                    Me.MyBlockRows(j).Blocks.Add(New BlockBox)
                    Me.MyBlockRows(j).Blocks(0).X(0) = Xs(j)
                    Me.MyBlockRows(j).Blocks(0).Y(0) = Ys(j)
                    Me.MyBlockRows(j).Blocks(0).X(1) = X3(j)
                    Me.MyBlockRows(j).Blocks(0).Y(1) = y3(j)
                    Me.MyBlockRows(j).Blocks(0).X(2) = X4(j)
                    Me.MyBlockRows(j).Blocks(0).Y(2) = y4(j)
                    Me.MyBlockRows(j).Blocks(0).X(3) = Xe(j)
                    Me.MyBlockRows(j).Blocks(0).Y(3) = Ye(j)
                    Me.MyBlockRows(j).Blocks(0).Width = dL(j)
                    Me.MyBlockRows(j).Blocks(0).Height = BrickW
                    If Not Me.ReinforcementIsR Then
                        Me.MyBlockRows(j).RefPoint.X = Xs(j)
                        Me.MyBlockRows(j).RefPoint.Y = Ys(j)
                    Else
                        Me.MyBlockRows(j).RefPoint.X = X3(j)
                        Me.MyBlockRows(j).RefPoint.Y = y3(j)
                    End If
                Next

            Else
                '' generate multiple blocks
                For j = 0 To N

                    Me.MyBlockRows.Add(New BlockRow)
                    ' Bricks in the row are the rounded length over BrickW, e.g. 5.6 / 0.8 = 7.
                    ' Each brick receives the same four row corners and the row length as its
                    ' Width.
                    Dim NREP As Integer = CInt(Math.Round(dL(j) / BrickW, 0))
                    For k As Integer = 0 To NREP - 1
                        Dim NB As New BlockBox
                        NB.X(0) = Xs(j)
                        NB.Y(0) = Ys(j)
                        NB.X(1) = X3(j)
                        NB.Y(1) = y3(j)
                        NB.X(2) = X4(j)
                        NB.Y(2) = y4(j)
                        NB.X(3) = Xe(j)
                        NB.Y(3) = Ye(j)
                        NB.Width = dL(j)
                        NB.Height = BrickW
                        Me.MyBlockRows(j).Blocks.Add(NB)
                    Next

                    If Not Me.ReinforcementIsR Then
                        Me.MyBlockRows(j).RefPoint.X = Xs(j)
                        Me.MyBlockRows(j).RefPoint.Y = Ys(j)
                    Else
                        Me.MyBlockRows(j).RefPoint.X = X3(j)
                        Me.MyBlockRows(j).RefPoint.Y = y3(j)
                    End If
                Next

            End If


            ' Pbot is corner 0 of row 0, which is P2 itself; Ptop is corner 3 of row N, its
            ' trimmed top start.
            Me.Pbot.X = Me.MyBlockRows(0).Blocks(0).X(0)
            Me.Pbot.Y = Me.MyBlockRows(0).Blocks(0).Y(0)
            Me.Ptop.X = Me.MyBlockRows(N).Blocks(0).X(3)
            Me.Ptop.Y = Me.MyBlockRows(N).Blocks(0).Y(3)

            Me.nBlocks = N
            Me.Beta = Beta * 180 / Math.PI

        End Sub

        ''' <summary>
        ''' Computes a block's other three corners from its first corner (X1, Y1). The base runs
        ''' Blockwidth along AngleBase_rad toward +X, and both upper corners sit BlockHeight
        ''' perpendicular to it. For example, angle 0, start (0, 0), width 2 and height 1 give (2,
        ''' 0), (2, 1) and (0, 1).
        ''' </summary>
        Public Sub Pass_coordinates_to_One_block_ReinLeft(ByRef P1 As ModMain.Dpoint, ByRef P2 As ModMain.Dpoint, ByRef X1 As Double, ByRef X2 As Double, ByRef X3 As Double, ByRef X4 As Double, ByRef Y1 As Double, ByRef Y2 As Double, ByRef Y3 As Double, ByRef Y4 As Double, ByRef BlockHeight As Double, ByRef Blockwidth As Double, ByRef AngleBase_rad As Double)

            X2 = X1 + Blockwidth * System.Math.Cos(AngleBase_rad)
            Y2 = Y1 + Blockwidth * System.Math.Sin(AngleBase_rad)

            X3 = X2 - BlockHeight * System.Math.Sin(AngleBase_rad)
            Y3 = Y2 + BlockHeight * System.Math.Cos(AngleBase_rad)

            X4 = X1 - BlockHeight * System.Math.Sin(AngleBase_rad)
            Y4 = Y1 + BlockHeight * System.Math.Cos(AngleBase_rad)

        End Sub

        ''' <summary>
        ''' Mirror of the left helper: the base runs toward -X and the upper corners lean toward +X
        ''' by BlockHeight·sin(angle). With angle 0, start (0, 0), width 2 and height 1 it gives
        ''' (-2, 0), (-2, 1) and (0, 1).
        ''' </summary>
        Public Sub Pass_coordinates_to_One_block_ReinRight(ByRef P1 As ModMain.Dpoint, ByRef P2 As ModMain.Dpoint, ByRef X1 As Double, ByRef X2 As Double, ByRef X3 As Double, ByRef X4 As Double, ByRef Y1 As Double, ByRef Y2 As Double, ByRef Y3 As Double, ByRef Y4 As Double, ByRef BlockHeight As Double, ByRef Blockwidth As Double, ByRef AngleBase_rad As Double)

            X2 = X1 - Blockwidth * System.Math.Cos(AngleBase_rad)
            Y2 = Y1 + Blockwidth * System.Math.Sin(AngleBase_rad)

            X3 = X2 + BlockHeight * System.Math.Sin(AngleBase_rad)
            Y3 = Y2 + BlockHeight * System.Math.Cos(AngleBase_rad)

            X4 = X1 + BlockHeight * System.Math.Sin(AngleBase_rad)
            Y4 = Y1 + BlockHeight * System.Math.Cos(AngleBase_rad)

        End Sub


        ''' <summary>
        ''' Draws every block of every row, using an orange dotted-diamond hatch for WallType 1 and
        ''' a gray diagonal hatch for WallType 2. WallType 0, or any other value, draws nothing.
        ''' Blocks are mapped with the graph's ScaleX and ScaleY through Draw_Blockbox.
        ''' </summary>
        Public Sub Draw(ByRef g As Graphics, ByVal MyStage As Integer, ByVal Xo As Integer, ByVal Yo As Integer, ByRef MyG As MODgraphs.GraphSetting, ByVal MyI As MODprojectInfo.ProjectInformation, _
                               ByRef ShowTransparentB As Boolean, ByRef TranLevel As Integer, ByRef ShowStressCheckB As Boolean, ByRef MyFont As System.Drawing.Font)
            Dim Xp1, Yp1, Xp2, yp2, Xpix() As Integer
            Dim SCLX, SCLy As Double
            Dim i, ip, k, N, ID As Integer
            Dim MyLinePen As New Pen(Color.DimGray)
            Dim WW, p1, p2, p3, p4, a1, a2 As Double
            Dim i1, i2, sgnX, sgnY As Integer
            Dim MAX, min As Double
            Dim x1, x2, x3, x4, y1, y2, y3, y4 As Double
            Dim FC As Color
            Dim SignV As Double
            Dim RGBb As Double
            Dim XL, YL As Double



            ''------ define scalefacors for the drawings
            ''------ SCLX is int point per meter etc
            SCLX = MyG.ScaleX
            SCLy = MyG.ScaleY

            ''--- change xaxis
            If Not MyG.ReverseX Then
                sgnX = 1 : MAX = MyG.Xmin
            Else
                sgnX = -1 : MAX = MyG.Xmax
            End If

            ''--- change yaxis
            If Not MyG.ReverseY Then
                sgnY = 1 : min = MyG.Ymin
            Else
                sgnY = -1 : min = MyG.Ymax
            End If

            Select Case Me.WallType
                Case 0 '' do not draw reinforcement
                Case 1 ''''Draw gabion rows

                    ' Both brushes live only for this call and are disposed once all rows are
                    ' drawn; Draw_Blockbox only borrows them.
                    Dim MyBlockRowBrush As New SolidBrush((Color.Black))
                    Dim MyHatchBrush As New Drawing2D.HatchBrush(System.Drawing.Drawing2D.HatchStyle.DottedDiamond, Color.Black, Color.Orange)

                    N = Me.MyBlockRows.Count - 1

                    For i = 0 To N
                        For Each B In Me.MyBlockRows(i).Blocks
                            B.Draw_Blockbox(g, MyG, Xo, Yo, SCLX, SCLy, Color.Black, MyBlockRowBrush, MyHatchBrush, MyI)


                        Next

                    Next
                    MyBlockRowBrush.Dispose()
                    MyHatchBrush.Dispose()

                Case 2 '' panelized wall
                    Dim MyBlockRowBrush As New SolidBrush((Color.Black))
                    Dim MyHatchBrush As New Drawing2D.HatchBrush(System.Drawing.Drawing2D.HatchStyle.BackwardDiagonal, System.Drawing.Color.Black, System.Drawing.Color.Gray)

                    N = Me.MyBlockRows.Count - 1

                    For i = 0 To N
                        For Each B In Me.MyBlockRows(i).Blocks
                            B.Draw_Blockbox(g, MyG, Xo, Yo, SCLX, SCLy, Color.Black, MyBlockRowBrush, MyHatchBrush, MyI)
                        Next
                    Next
                    MyBlockRowBrush.Dispose()
                    MyHatchBrush.Dispose()

            End Select
            MyLinePen.Dispose()
        End Sub


        ''' <summary>
        ''' Resizes Stages to exactly nST + 1 entries, indices 0 to nST. An empty list is filled
        ''' with fresh active stages, a shorter list is extended with clones of its last entry, and
        ''' a longer list loses entries from the end. For example, 3 entries with nST = 5 gain three
        ''' clones of entry 2, and nST = 1 removes entry 2.
        ''' </summary>
        Public Sub RedimInputParameters(ByVal nST As Integer)
            Dim i, N, Nst_Last As Integer

            Nst_Last = Me.Stages.Count - 1
            If Me.Stages.Count = 0 Then
                For i = 0 To nST
                    Me.Stages.Add(New MSEstageOptions With {.IsActive = True})
                Next
            Else
                If Me.Stages.Count - 1 < nST Then
                    For i = Me.Stages.Count To nST
                        Me.Stages.Add(Me.Stages(Nst_Last).Clone)
                    Next
                ElseIf Stages.Count - 1 > nST Then
                    ' Removing from the highest index down keeps the remaining lower indices valid
                    ' while the loop runs.
                    For i = Nst_Last To nST + 1 Step -1
                        Me.Stages.RemoveAt(i)
                    Next
                End If

            End If
        End Sub

        ''' <summary>
        ''' Sets IsActive to StateB for stages MyN1 through MyN2 inclusive, or for every stage when
        ''' OptionSetAllB is set; MyN1 &gt; MyN2 changes nothing. An index past the end raises
        ''' inside the Try, and the empty Catch ends the loop quietly, leaving the new value on the
        ''' stages before it.
        ''' </summary>
        Public Sub SetActiveFrom(ByVal MyN1 As Integer, ByVal MyN2 As Integer, ByRef StateB As Boolean, ByVal OptionSetAllB As Boolean)
            Dim i As Integer

            If OptionSetAllB Then
                MyN1 = 0
                MyN2 = Me.Stages.Count - 1
            End If

            Try
                For i = MyN1 To MyN2
                    Me.Stages(i).IsActive = StateB
                Next
            Catch ex As Exception

            End Try


        End Sub

        ''' <summary>
        ''' Grows Stages by one through RedimInputParameters, which already clones the old last
        ''' stage, and then CopyStageInput puts a fresh clone of that stage in the new slot. For
        ''' example, 4 stages become 5, with stage 4 a copy of stage 3.
        ''' </summary>
        Public Sub AddStage()
            Dim i, N As Integer
            N = Me.Stages.Count
            Me.RedimInputParameters(N)
            Me.CopyStageInput(N - 1, N)
        End Sub

        ''' <summary>
        ''' Later stages shift down one index; nDEL must lie within 0 to Count - 1.
        ''' </summary>
        Public Sub DeleteStage(ByRef nDEL As Integer)
            Dim i, N As Integer
            Me.Stages.RemoveAt(nDEL)
        End Sub

        ''' <summary>
        ''' Inserts a clone of stage iST at iST, so the original moves to iST + 1 and both hold the
        ''' same settings.
        ''' </summary>
        Public Sub InsertStage(ByRef iST)
            Me.Stages.Insert(iST, Me.Stages(iST).Clone)
        End Sub

        ''' <summary>
        ''' Replaces slot MyN2 with a new clone, so the two stages never share an object; both
        ''' indices must already exist.
        ''' </summary>
        Public Sub CopyStageInput(ByRef MyN1 As Integer, ByRef MyN2 As Integer)
            Me.Stages(MyN2) = Me.Stages(MyN1).Clone
        End Sub

        ''' <summary>
        ''' Copies W1 into W2 field by field, rebuilding block rows and stages as new objects, so
        ''' later edits to W2's rows or stages leave W1 untouched. W2.Gabion must already exist, as
        ''' the constructor ensures, because the template block is copied into it.
        ''' </summary>
        Public Sub Copy(ByRef W1 As MSEwall, ByRef W2 As MSEwall)
            Dim n, i As Integer

            ' An empty name is first replaced by a single space on W1 itself and then copied, so
            ' both walls end with that space.
            If W1.Name = "" Then W1.Name = " "
            W2.Name = W1.Name
            W2.WallType = W1.WallType
            W2.DELTA = W1.DELTA

            W2.Y = W1.Y
            W2.Ptop.X = W1.Ptop.X
            W2.Ptop.Y = W1.Ptop.Y
            W2.Pbot.X = W1.Pbot.X
            W2.Pbot.Y = W1.Pbot.Y
            W2.Beta = W1.Beta
            W2.ReinforcementIsR = W1.ReinforcementIsR
            ' Re-created at three entries, so W2 gets its own array rather than W1's.
            ReDim W2.gType(2)
            For i = 0 To 2
                W2.gType(i) = W1.gType(i)
            Next
            W2.nBlocks = W1.nBlocks
            W2.UseConcreteFooting = W1.UseConcreteFooting
            W2.FootB = W1.FootB
            W2.FootT = W1.FootT
            W2.AlphaBase = W1.AlphaBase
            W2.SlabIndex = W1.SlabIndex
            W2.GB_UseCustom = W1.GB_UseCustom
            W2.GB_UseCustom = W1.GB_UseCustom

            W1.Gabion.Copy_Blockbox(W1.Gabion, W2.Gabion)

            n = W1.MyBlockRows.Count - 1
            ' A new list is assigned, so W2 keeps no link to whatever row list it held before.
            W2.MyBlockRows = New List(Of BlockRow)
            For i = 0 To n
                W2.MyBlockRows.Add(New BlockRow)
                W1.MyBlockRows(i).Copy_Blockrow(W1.MyBlockRows(i), W2.MyBlockRows(i))
            Next

            '' copy stage options
            n = W1.Stages.Count - 1
            W2.Stages.Clear()
            For i = 0 To n
                W2.Stages.Add(W1.Stages(i).Clone)
            Next
        End Sub


    End Class

    ''Return the direction coefficient for a line described by two
    ''points. The value is greater than a line with any other angle
    Public Function Calculate_Line_Direction(ByRef P1 As ModMain.Dpoint, ByRef P2 As ModMain.Dpoint) As Double
        ' Returns dY/dX between the points; swapping P1 and P2 gives the same value. Equal X
        ' values, including two identical points, take the first branch. For example, (0, 0) and
        ' (2, 1) give 0.5.
        Dim Slope As Double
        If P2.X = P1.X Then
            Slope = 100000000.0 : Return Slope
        End If

        Slope = (P2.Y - P1.Y) / (P2.X - P1.X)
        Return Slope
    End Function

    ''''Return the intersection of two lines. 
    ''''   Knowing the equation of two directions return the coordinates
    ''''   of their intersection

    Public Sub Find_two_lines_intersection(ByRef lamda1 As Double, _
                                           ByRef lamda2 As Double, _
                                           ByRef X1 As Double, _
                                           ByRef Y1 As Double, _
                                           ByRef X2 As Double, _
                                           ByRef Y2 As Double, _
                                           ByRef AreParallel As Boolean, _
                                           ByRef Xint As Double, _
                                           ByRef Yint As Double)

        If lamda1 = lamda2 Then
            AreParallel = True
            Exit Sub
        End If
        AreParallel = False

        Xint = (lamda1 * X1 - Y1 - lamda2 * X2 + Y2) / (lamda1 - lamda2)
        Yint = lamda1 * (Xint - X1) + Y1


    End Sub

End Module
End Namespace
