' Computes pore water pressures and related results for a wall analysis, and saves and loads the
' per-stage groundwater settings as delimited text. U_Point_FlowNet_RT_Wall and Refine_RT_U_wall
' use the same side rule: points at or left of xWall use the water level GWT.Z, and points to the
' right use GWT.Zexc. WaterToString and StringToWater must agree field for field and on every
' version threshold, since the reader moves through the text purely by field lengths.
' Place_NetWaterPressuresToWall turns the left and right pressures into one factored net value per
' wall node. Calculate_FShyd_SimpleFlow stores two stage safety factors, using -1 to mean "not
' calculated".
Namespace DEEPEX2014
Partial Module MODwater
    ''' <summary>
    ''' Returns the pore pressure at (xP, yP) in three zones. Above the water table it is zero.
    ''' Between the water table and the ground surface it is hydrostatic. Below the surface it is
    ''' read from the flow-net nodes of Pw that have ClosedFlow set, trying several ways to match
    ''' the point before falling back to 0.
    ''' </summary>
    Public Function U_Point_FlowNet_RT_Wall(ByVal MyN As Integer, ByRef R As MOD_RT_WALL.RT_Wall, ByRef MyW As MOD_WallTemplate.WallInstance, ByRef ST As MOD_StageClass.Stage, ByRef xWall As Double, ByRef Pw As GroundWaterPoint(,), ByVal xP As Double, ByVal yP As Double, ByRef GWT As GroundWaterStageData, ByVal MyUS As Integer, ByRef MyI As ProjectInformation, ByVal GW As GroundWater, ByRef P3 As Project3D_Deep) As Double
        Dim i As Integer, j As Integer, jj As Integer
        Dim Ns() As Integer, Np() As Integer
        Dim xP_flow() As Double, yP_flow() As Double, uP_flow() As Double
        Dim d() As Double
        Dim U_Point As Double = 0
        Dim nx As Integer = Pw.GetUpperBound(0)
        Dim ny As Integer = Pw.GetUpperBound(1)
        Dim c As Integer

        ' yt is the ground surface elevation at xP, which separates the hydrostatic band from the
        ' flow-net zone.
        Dim yt As Double = Y_Surface(MyN, xP, ST, MyW, P3, False)
        Dim zT As Double
        If xP <= xWall Then zT = GWT.Z Else zT = GWT.Zexc

        ' Hydrostatic case, for example zT = 10, yP = 7, g = 10 and ConvG = 1 gives 30. The Else
        ' branch is reached only when yP is below both zT and yt.
        If yP <= zT And yP >= yt Then
            U_Point = (zT - yP) * GW.g * MyI.ConvG
        ElseIf yP >= zT Then
            U_Point = 0
        Else
            ' c ends as the index of the last node collected, so -1 means no closed-flow node
            ' qualified.
            c = -1
            ' Only columns 1 to nx-1 and rows 0 to ny-1 are gathered here. The final scan further
            ' down covers every column.
            For i = 1 To nx - 1
                For j = 0 To ny - 1
                    If Pw(i, j).ClosedFlow = True Then
                        c = c + 1
                        ReDim Preserve Ns(c), Np(c), xP_flow(c), yP_flow(c), uP_flow(c), d(c)
                        Ns(c) = i
                        Np(c) = j
                        xP_flow(c) = Pw(i, j).x
                        yP_flow(c) = Pw(i, j).y
                        uP_flow(c) = Pw(i, j).u
                        d(c) = Math.Sqrt((xP - xP_flow(c)) ^ 2 + (yP - yP_flow(c)) ^ 2)
                    End If
                Next
            Next
            ' With no candidate node the result stays 0.
            If c < 0 Then Return U_Point
            For j = 0 To c
                ' An exact coordinate match returns that node's value without any evaluation
                ' between nodes.
                If xP_flow(j) = xP And yP_flow(j) = yP Then
                    U_Point = uP_flow(j)
                    Return U_Point
                End If
            Next
            ' The four nearest nodes are found by four minimum scans, each skipping the nodes
            ' already chosen, with 1000000 as the starting bound. Because the comparison is
            ' strict, ties go to the lower index.
            Dim Nc(3) As Integer, LL(3) As Double
            LL(0) = 1000000
            For j = 0 To c
                If d(j) < LL(0) Then Nc(0) = j : LL(0) = d(j)
            Next
            LL(1) = 1000000
            For j = 0 To c
                If d(j) < LL(1) And j <> Nc(0) Then Nc(1) = j : LL(1) = d(j)
            Next
            LL(2) = 1000000
            For j = 0 To c
                If d(j) < LL(2) And j <> Nc(0) And j <> Nc(1) Then Nc(2) = j : LL(2) = d(j)
            Next
            LL(3) = 1000000
            For j = 0 To c
                If d(j) < LL(3) And j <> Nc(0) And j <> Nc(1) And j <> Nc(2) Then Nc(3) = j : LL(3) = d(j)
            Next
            ' First pass over the six pairs of neighbours. A non-vertical pair matches when its
            ' slope equals the slope from its second node to the point, both rounded to one
            ' decimal, and yP lies within the pair's y range; the value is then taken along x.
            ' Example: nodes (0,0) and (2,-2) give f1 = -1, and the point (1,-1) gives f2 =
            ' (-2+1)/(2-1) = -1, so they match.
            Dim f1 As Double, f2 As Double
            For j = 0 To 3
                For jj = j + 1 To Nc.GetUpperBound(0)
                    If xP_flow(Nc(j)) <> xP_flow(Nc(jj)) Then
                        f1 = (yP_flow(Nc(jj)) - yP_flow(Nc(j))) / (xP_flow(Nc(jj)) - xP_flow(Nc(j)))
                        f1 = Math.Round(f1, 1)
                        f2 = (yP_flow(Nc(jj)) - yP) / (xP_flow(Nc(jj)) - xP)
                        f2 = Math.Round(f2, 1)
                        If yP <= Math.Max(yP_flow(Nc(j)), yP_flow(Nc(jj))) And yP >= Math.Min(yP_flow(Nc(j)), yP_flow(Nc(jj))) Then
                            If f1 = f2 Then
                                U_Point = Find_VALinBetweenX(xP, xP_flow(Nc(j)), uP_flow(Nc(j)), xP_flow(Nc(jj)), uP_flow(Nc(jj)))
                                Return U_Point
                            End If
                        End If
                    Else
                        ' A vertical pair is used only when xP equals the pair's x exactly, and
                        ' the value is taken along y.
                        If xP_flow(Nc(j)) = xP Then
                            If yP <= Math.Max(yP_flow(Nc(j)), yP_flow(Nc(jj))) And yP >= Math.Min(yP_flow(Nc(j)), yP_flow(Nc(jj))) Then
                                U_Point = Find_VALinBetweenX(yP, yP_flow(Nc(j)), uP_flow(Nc(j)), yP_flow(Nc(jj)), uP_flow(Nc(jj)))
                                Return U_Point
                            End If
                        End If
                    End If
                Next
            Next

            ' Second pass: the first pair, in the order (0,1), (0,2), (0,3), (1,2) and so on,
            ' whose bounding box contains the point wins. The value is taken along y unless both
            ' nodes share a y, in which case it is taken along x.
            For j = 0 To 3
                For jj = j + 1 To Nc.GetUpperBound(0)
                    If xP <= Math.Max(xP_flow(Nc(j)), xP_flow(Nc(jj))) And xP >= Math.Min(xP_flow(Nc(j)), xP_flow(Nc(jj))) Then
                        If yP <= Math.Max(yP_flow(Nc(j)), yP_flow(Nc(jj))) And yP >= Math.Min(yP_flow(Nc(j)), yP_flow(Nc(jj))) Then
                            If yP_flow(Nc(j)) <> yP_flow(Nc(jj)) Then
                                U_Point = Find_VALinBetweenX(yP, yP_flow(Nc(j)), uP_flow(Nc(j)), yP_flow(Nc(jj)), uP_flow(Nc(jj)))
                                Return U_Point
                            Else
                                U_Point = Find_VALinBetweenX(xP, xP_flow(Nc(j)), uP_flow(Nc(j)), xP_flow(Nc(jj)), uP_flow(Nc(jj)))
                                Return U_Point
                            End If
                        End If
                    End If
                Next
            Next

            ' Last resort: scan all columns for vertically adjacent closed-flow nodes with equal
            ' x, where row j lies at or above yP and row j+1 at or below it, and xP matches that x
            ' to three decimals.
            For i = 0 To Pw.GetUpperBound(0)
                For j = 0 To Pw.GetUpperBound(1) - 1
                    If Pw(i, j).ClosedFlow = True And Pw(i, j + 1).ClosedFlow = True Then
                        If yP <= Pw(i, j).y And yP >= Pw(i, j + 1).y Then
                            If Pw(i, j).x = Pw(i, j + 1).x Then
                                If Math.Round(xP, 3) = Math.Round(Pw(i, j).x, 3) Then
                                    U_Point = Find_VALinBetweenX(yP, Pw(i, j).y, Pw(i, j).u, Pw(i, j + 1).y, Pw(i, j + 1).u)
                                    Return U_Point
                                End If
                            End If
                        End If
                    End If
                Next
            Next

        End If
        Return U_Point
    End Function
    ''' <summary>
    ''' For stage MyN of every RL line, replaces zero pressures below the water level with a value
    ''' taken between the nearest positive points before and after it on the same line.
    ''' </summary>
    Public Function Refine_RT_U_wall(ByVal MyN As Integer, ByRef R As MOD_RT_WALL.RT_Wall, ByRef GWT As GroundWaterStageData, ByRef xWall As Double) As Double
        Dim ii As Integer, i As Integer, j As Integer
        Dim nx As Integer = R.RL.GetUpperBound(0)
        Dim ny As Integer
        Dim ZZ As Double, x1 As Double = 0, y1 As Double = 0, x2 As Double = 0, y2 As Double = 0, u1 As Double = 0, u2 As Double = 0
        For i = 0 To nx
            If R.RL(i).xp IsNot Nothing Then
                ny = R.RL(i).xp.GetUpperBound(0)
                For ii = 0 To ny
                    If R.RL(i).xp(ii) <= xWall Then ZZ = GWT.Z Else ZZ = GWT.Zexc
                    ' Only entries that are exactly zero and strictly below the level for their
                    ' side are refilled.
                    If R.RL(i).yp(ii) < ZZ And R.RL(i).up(ii, MyN) = 0 Then
                        Dim found1 As Boolean = False, found2 As Boolean = False
                        ' The backward search starts at ii itself, but that entry is zero so it is
                        ' never chosen. Values are written in place, so a zero filled earlier in
                        ' this loop can become the lower bound for the next zero.
                        For j = ii To 0 Step -1
                            If R.RL(i).up(j, MyN) > 0 And R.RL(i).yp(j) <= ZZ Then
                                y1 = R.RL(i).yp(j) : x1 = R.RL(i).xp(j) : u1 = R.RL(i).up(j, MyN) : found1 = True
                                Exit For
                            End If
                        Next
                        For j = ii To ny
                            If R.RL(i).up(j, MyN) > 0 And R.RL(i).yp(j) <= ZZ Then
                                y2 = R.RL(i).yp(j) : x2 = R.RL(i).xp(j) : u2 = R.RL(i).up(j, MyN) : found2 = True
                                Exit For
                            End If
                        Next
                        ' A point with a nonzero bound on one side only keeps its zero.
                        If Not (found1 And found2) Then Continue For
                        ' The value is taken along y when the two bounds differ in elevation, and
                        ' along x when they share one.
                        If y1 <> y2 Then
                            R.RL(i).up(ii, MyN) = Find_VALinBetweenX(R.RL(i).yp(ii), y1, u1, y2, u2)
                        Else
                            R.RL(i).up(ii, MyN) = Find_VALinBetweenX(R.RL(i).xp(ii), x1, u1, x2, u2)
                        End If
                    End If
                Next
            End If
        Next
    End Function
    ''' <summary>
    ''' Builds the groundwater text block: three header lines, then one record per stage, then the
    ''' global options, in exactly the order StringToWater reads them back.
    ''' </summary>
    Public Function WaterToString(ByRef Wi As GroundWater, ByRef DIVS As String, ByRef MyVeR As Double, ByRef S As List(Of Stage)) As String
        Dim ST As String, i As Integer
        Dim S1 As String

        ST = Wi.g & DIVS & Wi.Vary & vbCrLf
        ' The highest stage index is written, not the count. For example, three stages write 2,
        ' and StringToWater loops from 0 to that value.
        Dim MyNStage As Integer = S.Count - 1
        ST = ST & MyNStage & vbCrLf

        ST = ST & Wi.x & DIVS & Wi.Y & vbCrLf
        'stage 
        For i = 0 To MyNStage
            ' These fields are written for every version. The reader skips UseLining and
            ' UpdatePressures only for versions before 8.117 and 8.168.
            ST = ST & S(i).Water.Dexc & DIVS & S(i).Water.Mode & DIVS & S(i).Water.Type & DIVS & S(i).Water.UseLining & DIVS
            ST = ST & S(i).Water.UpdatePressures & DIVS
            ST = ST & S(i).Water.Z & DIVS & S(i).Water.Zexc & vbCrLf
            ST = ST & S(i).Water.UseCustomSurface & vbCrLf
            ' A missing custom surface is replaced on the stage itself by an empty SurfaceLine, so
            ' a surface block is always written.
            If S(i).Water.CustomSurface Is Nothing Then S(i).Water.CustomSurface = New SurfaceLine
            S1 = S(i).Water.CustomSurface.ToString(DIVS, MyVeR)
            ST = ST & S1

            ST = ST & S(i).Water.ConstantHead & vbCrLf
            ST = ST & S(i).Water.UsePorePressureLines & vbCrLf

            ' These thresholds (20.14, 11.15 and 12.91) match the ones StringToWater tests.
            If MyVeR >= 20.14 Then
                ST = ST & S(i).Water.IsTidal & vbCrLf
            End If
        Next
        If MyVeR >= 11.15 Then
            ST = ST & Wi.OptionDewaterOnBothSides & vbCrLf 'option 11.15
        End If
        If MyVeR >= 12.91 Then
            ST = ST & Wi.AllowFlowThroughWall & vbCrLf 'option 12.91
        End If



        WaterToString = ST

    End Function
    ''' <summary>
    ''' Parses a block written by WaterToString, starting at position nST, into W and the stages of
    ''' S, and returns the position after the block so the caller can continue. After each field, i
    ''' advances by the field's length plus 1 for a DIVS field or plus 2 for a vbCrLf field, which
    ''' relies on DIVS being one character.
    ''' </summary>
    Public Function StringToWater(ByRef e As String, ByVal nST As Integer, ByRef W As GroundWater, ByRef DIVS As String, ByRef MyVER As Double, ByRef S As List(Of Stage)) As Integer
        Dim c As String, s1 As String
        ' cc holds the last valid index of e and is passed as the limit of each read.
        Dim cc As Object = e.Length - 1
        Dim j As Integer, i As Integer
        i = nST

        ' Example: with DIVS ";" and the text "9.81;True" plus CRLF at i, g reads 9.81 and i moves
        ' 5 to "True", then Vary moves i 6 to the next line.
        W.g = GetTextToChar(e, i, cc, DIVS, True)
        c = W.g.ToString
        i = i + c.Length + 1
        W.Vary = GetTextToChar(e, i, cc, vbCrLf, True)
        c = W.Vary.ToString
        i = i + c.Length + 2

        s1 = GetTextToChar(e, i, cc, vbCrLf, True)
        ' The file stores the highest stage index, which is converted implicitly from text.
        Dim MyNStage As Integer = s1
        c = s1.ToString
        i = i + c.Length + 2

        s1 = GetTextToChar(e, i, cc, DIVS, True)
        W.X = s1
        c = s1.ToString
        i = i + c.Length + 1
        s1 = GetTextToChar(e, i, cc, vbCrLf, True)
        W.Y = s1
        c = s1.ToString
        i = i + c.Length + 2

        ' Records beyond the stages in S are still read so i stays in step, then discarded. Stages
        ' with no record in the text keep their current values.
        Dim nStageMax As Integer = S.Count - 1  'return a Zero based number  start from ZERO thus - 1
        For j = 0 To MyNStage
            s1 = GetTextToChar(e, i, cc, DIVS, True)
            If j <= nStageMax Then S(j).Water.Dexc = s1
            c = s1.ToString
            i = i + c.Length + 1
            s1 = GetTextToChar(e, i, cc, DIVS, True)
            If j <= nStageMax Then S(j).Water.Mode = s1
            c = s1.ToString
            i = i + c.Length + 1
            s1 = GetTextToChar(e, i, cc, DIVS, True)
            If j <= nStageMax Then S(j).Water.Type = s1
            c = s1.ToString
            i = i + c.Length + 1

            ' Fields that older versions do not contain get a default and are not read, so i does
            ' not move for them.
            If MyVER >= 8.117 Then
                s1 = GetTextToChar(e, i, cc, DIVS, True)
                If j <= nStageMax Then S(j).Water.UseLining = s1
                c = s1.ToString
                i = i + c.Length + 1
            Else
                If j <= nStageMax Then S(j).Water.UseLining = False
            End If
            If MyVER >= 8.168 Then
                s1 = GetTextToChar(e, i, cc, DIVS, True)
                If j <= nStageMax Then S(j).Water.UpdatePressures = s1
                c = s1.ToString
                i = i + c.Length + 1
            Else
                If j <= nStageMax Then S(j).Water.UpdatePressures = False
            End If
            ' For versions before 9.051, a stage without lining has UpdatePressures forced to
            ' True, overriding both the read value and the default.
            If j <= nStageMax Then
                If S(j).Water.UseLining = False And MyVER < 9.051 Then
                    S(j).Water.UpdatePressures = True
                End If
            End If

            s1 = GetTextToChar(e, i, cc, DIVS, True)
            If j <= nStageMax Then S(j).Water.Z = s1
            c = s1.ToString
            i = i + c.Length + 1

            s1 = GetTextToChar(e, i, cc, vbCrLf, True)
            If j <= nStageMax Then S(j).Water.Zexc = s1
            c = s1.ToString
            i = i + c.Length + 2

            ' Every existing stage gets a fresh surface, so versions before 8.17 end with an empty
            ' one.
            If j <= nStageMax Then S(j).Water.CustomSurface = New SurfaceLine

            If MyVER >= 8.17 Then
                s1 = GetTextToChar(e, i, cc, vbCrLf, True)
                If j <= nStageMax Then S(j).Water.UseCustomSurface = s1
                c = s1.ToString
                i = i + c.Length + 2

                ' The surface is always parsed into a separate SurfaceLine, even for discarded
                ' records, and is copied into the stage only when the stage exists.
                Dim Srf As New SurfaceLine
                Srf.FromString(e, DIVS, i, MyVER)
                If j <= nStageMax Then Srf.Copy(Srf, S(j).Water.CustomSurface)
            End If

            If MyVER >= 8.176 Then
                s1 = GetTextToChar(e, i, cc, vbCrLf, True)
                If j <= nStageMax Then S(j).Water.ConstantHead = s1
                c = s1.ToString
                i = i + c.Length + 2
            Else
                If j <= nStageMax Then S(j).Water.ConstantHead = False
            End If
            If MyVER >= 8.177 Then
                s1 = GetTextToChar(e, i, cc, vbCrLf, True)
                If j <= nStageMax Then S(j).Water.UsePorePressureLines = s1
                c = s1.ToString
                i = i + c.Length + 2
            Else
                If j <= nStageMax Then S(j).Water.UsePorePressureLines = False
            End If

            ' IsTidal defaults to False. Unlike the fields above, the GetTextToCharNew reads are
            ' not followed by a manual advance of i.
            If j <= nStageMax Then S(j).Water.IsTidal = False
            If MyVER >= 20.14 Then
                Dim bTidal As Boolean = GetTextToCharNew(e, i, vbCrLf)
                If j <= nStageMax Then S(j).Water.IsTidal = bTidal
            End If
        Next
        ' The global options follow all stage records.
        If MyVER >= 11.15 Then
            W.OptionDewaterOnBothSides = GetTextToCharNew(e, i, vbCrLf) 'option 11.15
        Else
            W.OptionDewaterOnBothSides = False
        End If
        If MyVER >= 12.91 Then
            W.AllowFlowThroughWall = GetTextToCharNew(e, i, vbCrLf) 'option 12.91
        Else
            W.AllowFlowThroughWall = False
        End If

        StringToWater = i

    End Function
    ''' <summary>
    ''' Writes the factored net water pressure for each wall node of stage MyN into Wnet. When
    ''' Dr_Side is 0 or less, WaterFDR applies to the left pressures and WaterFRES to the right; a
    ''' positive Dr_Side swaps the two factors.
    ''' </summary>
    Public Sub Place_NetWaterPressuresToWall(ByVal MyN As Integer, ByRef MyW As MOD_WallResults.WallResults, ByVal Dr_Side As Integer, ByVal WaterFDR As Double, ByVal WaterFRES As Double, ByVal UseNetWaterPressureMethodB As Boolean)
        Dim i As Integer, Wnet As Double
        Dim WFL As Double, WFP As Double
        If Dr_Side <= 0 Then
            WFL = WaterFDR
            WFP = WaterFRES
        Else
            WFL = WaterFRES
            WFP = WaterFDR
        End If
        For i = 0 To MyW.WpresL.GetUpperBound(0)
            ' Method A factors each side and then subtracts. Method B subtracts first and then
            ' factors the difference according to which side is larger. Example: WpresL = 50,
            ' WpresR = 30, WaterFDR = 1.3, WaterFRES = 1.0 and Dr_Side = 0 give 65 - 30 = 35 with
            ' A, and 20 × 1.3 = 26 with B.
            If UseNetWaterPressureMethodB = False Then
                Wnet = (WFL * MyW.WpresL(i, MyN) - WFP * MyW.WpresR(i, MyN))
            Else
                Wnet = MyW.WpresL(i, MyN) - MyW.WpresR(i, MyN)
                ' A difference of exactly zero stays zero under either factor.
                If Dr_Side <= 0 Then
                    If Wnet > 0 Then
                        Wnet = Wnet * WaterFDR
                    ElseIf Wnet < 0 Then
                        Wnet = Wnet * WaterFRES
                    End If
                Else
                    If Wnet < 0 Then
                        Wnet = Wnet * WaterFDR
                    ElseIf Wnet > 0 Then
                        Wnet = Wnet * WaterFRES
                    End If
                End If
            End If
            ' The value is stored with its sign inverted, so the example above stores -35 or -26.
            MyW.Wnet(i, MyN) = -Wnet
        Next
    End Sub
    ''' <summary>
    ''' Acts only on stages whose Water.Mode is 2, and leaves other stages untouched. It stores
    ''' FShyd, then FSupl only when FShyd was obtained, with -1 marking a factor that could not be
    ''' computed.
    ''' </summary>
    Public Sub Calculate_FShyd_SimpleFlow(ByRef MyN As Integer, ByRef ST As Stage, ByRef MyW As MOD_WallResults.WallResults, ByRef GWT As GroundWaterStageData, ByRef tempCodeCase As MOD_SoilCodes.SoilCodeCase _
                                          , ByRef MyI As ProjectInformation, ByRef OptRecordXML As Boolean, ByRef MyXML As MOD_XmlResults.MyXML_Result, ByRef GW As GroundWater)
        Dim FSHYD As Double
        Dim FSupl As Double
        Try
            If ST.Water.Mode = 2 Then  'in filtrazione
                FSHYD = FSHYD_SimpleFlow(MyN, MyW, ST, GWT, MyI, tempCodeCase, OptRecordXML, MyXML, GW)
                ' FShyd is stored even when it is -1, and FShydIsCalculated records which case
                ' applies.
                If FSHYD <> -1 Then
                    ST.FShydIsCalculated = True
                    ST.FShyd = FSHYD
                Else
                    ST.FShydIsCalculated = False
                    ST.FShyd = FSHYD
                End If
                If FSHYD <> -1 Then  'calculated
                    ' A failure in the uplift calculation alone sets FSupl to -1 and keeps the
                    ' FShyd result.
                    Try
                        FSupl = FSUPL_SimpleFlow(MyN, MyW, ST, GWT, MyI, tempCodeCase.F_gSTAB, tempCodeCase.F_gDSTAB, OptRecordXML, MyXML, GW)
                        ST.FSupl = FSupl
                    Catch ex As Exception
                        ST.FSupl = -1
                    End Try
                Else
                    ST.FSupl = -1   '"Could not be calculated"
                End If
            End If
        Catch ex As Exception
            ' Any other exception marks both factors as not calculated.
            ST.FShydIsCalculated = False
            ST.FShyd = -1
            ST.FSupl = -1
        End Try
    End Sub


End Module
End Namespace
