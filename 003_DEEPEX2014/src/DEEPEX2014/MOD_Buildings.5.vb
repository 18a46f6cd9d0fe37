' Reads and writes a building's settings as delimited text, draws the building in plan view, finds
' the footing under a point and writes a 3D outline record. String_ToGeneralBuildingParameters and
' BldgGeneralParamTostring share one field order: a running cursor n moves through the input
' string, while the output string e is only ever appended to. MyVER decides which optional fields
' take part. Building_ToString adds footings, floors, columns, walls and beams after the general
' fields, each with its array upper bounds written first. The plan, hit-test and 3D routines all
' walk the same Foot grid.
Imports System.Drawing.Drawing2D
Imports System.Math
Imports MathNet.Numerics
Imports Networker.CSP_NetReport

Namespace DEEPEX2014
Partial Module MOD_Buildings

    Partial Public Class Building

        ''' <summary>
        ''' Parses fields starting at cursor n and leaves n just past the last field read, so the
        ''' calls below and any later reader continue from there. Each field ends at the next DIVS,
        ''' and n then skips exactly one character, so the separator is treated as one character
        ''' long.
        ''' </summary>
        Public Sub String_ToGeneralBuildingParameters(ByRef e As String, ByRef n As Integer, ByRef DIVS As String, ByRef MyVER As Double)
            Dim a As Integer
            Dim b As String

            ' Example: e = "2.5,3,..." with n = 0 and DIVS = ",". Then a = 3, b = "2.5", BeamDENS
            ' = 2.5 and n = 4, which is the first character of ColDENS.
            a = e.IndexOf(DIVS, n) : b = e.Substring(n, a - n) : Me.BeamDENS = CDbl(b) : n += b.Length + 1
            a = e.IndexOf(DIVS, n) : b = e.Substring(n, a - n) : Me.ColDENS = CDbl(b) : n += b.Length + 1
            a = e.IndexOf(DIVS, n) : b = e.Substring(n, a - n) : Me.DL = CDbl(b) : n += b.Length + 1
            a = e.IndexOf(DIVS, n) : b = e.Substring(n, a - n) : Me.DLB = CDbl(b) : n += b.Length + 1
            a = e.IndexOf(DIVS, n) : b = e.Substring(n, a - n) : Me.FloorT = CDbl(b) : n += b.Length + 1
            a = e.IndexOf(DIVS, n) : b = e.Substring(n, a - n) : Me.FloorTB = CDbl(b) : n += b.Length + 1
            a = e.IndexOf(DIVS, n) : b = e.Substring(n, a - n) : Me.FloorTBase = CDbl(b) : n += b.Length + 1
            a = e.IndexOf(DIVS, n) : b = e.Substring(n, a - n) : Me.FootBx = CDbl(b) : n += b.Length + 1
            a = e.IndexOf(DIVS, n) : b = e.Substring(n, a - n) : Me.FootBy = CDbl(b) : n += b.Length + 1
            a = e.IndexOf(DIVS, n) : b = e.Substring(n, a - n) : Me.FootT = CDbl(b) : n += b.Length + 1
            a = e.IndexOf(DIVS, n) : b = e.Substring(n, a - n) : Me.GradeEL = CDbl(b) : n += b.Length + 1
            a = e.IndexOf(DIVS, n) : b = e.Substring(n, a - n) : Me.H = CDbl(b) : n += b.Length + 1
            a = e.IndexOf(DIVS, n) : b = e.Substring(n, a - n) : Me.Hb = CDbl(b) : n += b.Length + 1
            ' CBool accepts the "True"/"False" text that the writer produces when it concatenates
            ' Boolean fields.
            a = e.IndexOf(DIVS, n) : b = e.Substring(n, a - n) : Me.HasBasementWalls = CBool(b) : n += b.Length + 1
            a = e.IndexOf(DIVS, n) : b = e.Substring(n, a - n) : Me.HasExteriorWalls = CBool(b) : n += b.Length + 1
            a = e.IndexOf(DIVS, n) : b = e.Substring(n, a - n) : Me.HasInteriorWalls = CBool(b) : n += b.Length + 1
            a = e.IndexOf(DIVS, n) : b = e.Substring(n, a - n) : Me.LL = CDbl(b) : n += b.Length + 1
            a = e.IndexOf(DIVS, n) : b = e.Substring(n, a - n) : Me.LLB = CDbl(b) : n += b.Length + 1
            a = e.IndexOf(DIVS, n) : b = e.Substring(n, a - n) : Me.nBasement = CInt(b) : n += b.Length + 1
            a = e.IndexOf(DIVS, n) : b = e.Substring(n, a - n) : Me.nFloors = CInt(b) : n += b.Length + 1
            a = e.IndexOf(DIVS, n) : b = e.Substring(n, a - n) : Me.nXcol = CInt(b) : n += b.Length + 1
            a = e.IndexOf(DIVS, n) : b = e.Substring(n, a - n) : Me.nYcol = CInt(b) : n += b.Length + 1
            a = e.IndexOf(DIVS, n) : b = e.Substring(n, a - n) : Me.ShowName = CBool(b) : n += b.Length + 1
            a = e.IndexOf(DIVS, n) : b = e.Substring(n, a - n) : Me.X0 = CDbl(b) : n += b.Length + 1
            a = e.IndexOf(DIVS, n) : b = e.Substring(n, a - n) : Me.Y0 = CDbl(b) : n += b.Length + 1
            a = e.IndexOf(DIVS, n) : b = e.Substring(n, a - n) : Me.Xwidth = CDbl(b) : n += b.Length + 1
            a = e.IndexOf(DIVS, n) : b = e.Substring(n, a - n) : Me.Ywidth = CDbl(b) : n += b.Length + 1
            ' The last field on the line ends at vbCrLf rather than DIVS, so the cursor skips two
            ' characters.
            a = e.IndexOf(vbCrLf, n) : b = e.Substring(n, a - n) : Me.IncludeReliefLoad = CBool(b) : n += b.Length + 2
            ' THETA sits alone on its own line and is read only for version 8.0743 or later.
            If MyVER >= 8.0743 Then
                a = e.IndexOf(vbCrLf, n) : b = e.Substring(n, a - n) : Me.THETA = CDbl(b) : n += b.Length + 2
            End If
            ' The wall and section readers take the same ByRef cursor. Their order must match
            ' BldgGeneralParamTostring, or every later field would be read from the wrong place.
            Me.BasementWall.String_ToBuildingWall(e, n, DIVS, MyVER)
            Me.ExteriorWall.String_ToBuildingWall(e, n, DIVS, MyVER)
            Me.InteriorWall.String_ToBuildingWall(e, n, DIVS, MyVER)
            String_ToBuildingSection(Me.BeamSec, e, n, DIVS)
            String_ToBuildingSection(Me.GradeBeam, e, n, DIVS)
            String_ToBuildingSection(Me.ColSec, e, n, DIVS)
            ' The four continuity values exist from version 12.79 on. The fourth one ends at a
            ' line break instead of DIVS.
            If MyVER >= 12.79 Then
                Me.ExteriorWallBottom_Continuous = GetTextToCharNew(e, n, DIVS)
                Me.ExteriorWallLeft_Continuous = GetTextToCharNew(e, n, DIVS)
                Me.ExteriorWallRight_Continuous = GetTextToCharNew(e, n, DIVS)
                Me.ExteriorWallTop_Continuous = GetTextToCharNew(e, n, vbNewLine)
            End If
            ' Damage-analysis mode and its index share one line and are read only for version 12.8
            ' or later.
            If MyVER >= 12.8 Then
                Me.DamageAnalysisMode = GetTextToCharNew(e, n, DIVS)
                Me.DSindex = GetTextToCharNew(e, n, vbCrLf)
            End If



        End Sub

        ''' <summary>
        ''' Appends the whole building to e, ending each block with vbCrLf. When ShortVersion is
        ''' True, only the name, the flag, the general parameters, the IsActive list and, from
        ''' 18.02, UseBaseSlab are written.
        ''' </summary>
        Public Sub Building_ToString(ByRef e As String, ByRef ShortVersion As Boolean, ByRef DIVS As String, ByRef MyVER As Double)

            Dim i As Integer, j As Integer, k As Integer
            Dim ROW1 As Integer, ROW2 As Integer, ROW3 As Integer
            Dim COL1 As Integer, COL2 As Integer, COL3 As Integer

            Dim MyName As String

            MyName = Name
            ' An empty name becomes a single space, so the name line is never blank.
            If MyName = "" Then MyName = " "

            e = e & MyName & vbCrLf
            e = e & ShortVersion & vbCrLf
            BldgGeneralParamTostring(e, DIVS, MyVER)

            ' Writes the upper bound, then one value per entry. If IsActive is Nothing,
            ' GetUpperBound throws and the empty catch leaves this whole block out of e.
            Try 'assign START Loop Numbers
                ROW1 = Me.IsActive.GetUpperBound(0)
                e = e & ROW1 & vbCrLf
                If ROW1 >= 0 Then
                    For j = 0 To ROW1
                        e = e & Me.IsActive(j) & vbCrLf
                    Next j
                End If
            Catch ex As Exception

            End Try
            ' UseBaseSlab is written only for version 18.02 or later, after the IsActive list.
            If MyVER >= 18.02 Then e = e & UseBaseSlab & vbCrLf

            If ShortVersion = False Then


                Try  'FOOTINGS

                    ' The bounds line is written even when a dimension is negative, so a reader
                    ' can see the size. The throw then skips the loop, and the empty catch hides
                    ' it.
                    ROW1 = Me.Foot.GetUpperBound(0) : ROW2 = Me.Foot.GetUpperBound(1)
                    If ROW1 >= 0 And ROW2 >= 0 Then
                        e = e & ROW1 & DIVS & ROW2 & vbCrLf
                    Else
                        e = e & ROW1 & DIVS & ROW2 & vbCrLf
                        Throw New Exception
                    End If

                    ' Footings are written row by row, with the second index varying fastest.
                    For j = 0 To ROW1
                        For k = 0 To ROW2
                            Me.Foot(j, k).FootingToString(e, DIVS, MyVER)
                        Next k
                    Next j

                Catch ex As Exception

                End Try

                ' Floors gets a three-bound header, then one record per element.
                Try 'assign Load_F

                    ROW1 = Me.Floors.GetUpperBound(0) : ROW2 = Me.Floors.GetUpperBound(1) : ROW3 = Me.Floors.GetUpperBound(2)
                    If ROW1 >= 0 And ROW2 >= 0 And ROW3 >= 0 Then
                        e = e & ROW1 & DIVS & ROW2 & DIVS & ROW3 & vbCrLf
                    Else
                        e = e & ROW1 & DIVS & ROW2 & DIVS & ROW3 & vbCrLf
                        Throw New Exception
                    End If

                    ' Loop order is third index outermost, then first, then second. A reader must
                    ' rebuild the array in this same order.
                    For k = 0 To ROW3
                        For j = 0 To ROW1
                            For i = 0 To ROW2
                                Me.Floors(j, i, k).ToString(e, DIVS)
                            Next i
                        Next j
                    Next k

                Catch ex As Exception
                    ' Failures with a negative bound are ignored silently. Only failures with
                    ' valid bounds, meaning an element failed to write, raise a message box.
                    If ROW1 < 0 Or ROW2 < 0 Or ROW3 < 0 Then

                    ElseIf ROW1 >= 0 And ROW2 >= 0 And ROW3 >= 0 Then
                        MsgBox(ex.ToString, MsgBoxStyle.OkOnly, MyProgName & ": Error saving floors for building")
                    End If
                End Try

                Try 'PIERS

                    ' Columns use the same header, loop order and error handling as Floors.
                    ROW1 = Me.Columns.GetUpperBound(0) : ROW2 = Me.Columns.GetUpperBound(1) : ROW3 = Me.Columns.GetUpperBound(2)
                    If ROW1 >= 0 And ROW2 >= 0 And ROW3 >= 0 Then
                        e = e & ROW1 & DIVS & ROW2 & DIVS & ROW3 & vbCrLf
                    Else
                        e = e & ROW1 & DIVS & ROW2 & DIVS & ROW3 & vbCrLf
                        Throw New Exception
                    End If

                    For k = 0 To ROW3
                        For j = 0 To ROW1
                            For i = 0 To ROW2
                                Me.Columns(j, i, k).ToString(e, DIVS, MyVER)
                            Next i
                        Next j
                    Next k

                Catch ex As Exception
                    If ROW1 >= 0 And ROW2 >= 0 And ROW3 >= 0 Then

                        MsgBox(ex.ToString, MsgBoxStyle.OkOnly, MyProgName & ": Error saving columns for building")

                    Else

                    End If
                End Try

                ' If Walls is Nothing, the inner catch sets ROW1 to -1. That -1 is still written
                ' as the count line, and the outer catch then skips the loop without a message.
                Try 'BUILDING WALLS
                    Try
                        ROW1 = Me.Walls.GetUpperBound(0)
                    Catch ex As Exception
                        ROW1 = -1
                    End Try
                    e = e & ROW1 & vbCrLf
                    If ROW1 < 0 Then Throw New Exception("")

                    For j = 0 To ROW1
                        Me.Walls(j).ToString(e, DIVS, MyVER)
                    Next j

                Catch ex As Exception
                    ' After a completed loop, j equals ROW1 + 1. So j <= ROW1 is true only when a
                    ' wall failed partway through, and that wall's index goes in the message.
                    If ROW1 >= 0 And j <= ROW1 Then

                        MsgBox(ex.ToString, MsgBoxStyle.OkOnly, MyProgName & ": Error saving building wall " & j)

                    Else

                    End If
                End Try

                ' Beams follow the Walls pattern, including -1 for a missing array and a message
                ' only for a failure inside the loop.
                Try 'ASSIGN BEAM coeficesns
                    Try
                        ROW1 = Me.Beams.GetUpperBound(0)
                    Catch ex As Exception
                        ROW1 = -1
                    End Try
                    e = e & ROW1 & vbCrLf
                    If ROW1 < 0 Then Throw New Exception("")
                    For j = 0 To ROW1
                        Me.Beams(j).ToString(e, DIVS, MyVER)
                    Next j
                    j = j

                Catch ex As Exception
                    If ROW1 >= 0 And j <= ROW1 Then

                        MsgBox(ex.ToString, MsgBoxStyle.OkOnly, MyProgName & ": Error saving building beam " & j)

                    Else

                    End If
                End Try

            End If

        End Sub

        ''' <summary>
        ''' Writes the general fields in the order String_ToGeneralBuildingParameters reads them.
        ''' The 27 DIVS-separated values and IncludeReliefLoad form one line.
        ''' </summary>
        Public Sub BldgGeneralParamTostring(ByRef e As String, ByRef DIVS As String, ByRef MyVER As Double)
            e = e & BeamDENS & DIVS
            e = e & ColDENS & DIVS
            e = e & DL & DIVS
            e = e & DLB & DIVS
            e = e & FloorT & DIVS
            e = e & FloorTB & DIVS
            e = e & FloorTBase & DIVS
            e = e & FootBx & DIVS
            e = e & FootBy & DIVS
            e = e & FootT & DIVS
            e = e & GradeEL & DIVS
            e = e & H & DIVS
            e = e & Hb & DIVS
            e = e & HasBasementWalls & DIVS
            e = e & HasExteriorWalls & DIVS
            e = e & HasInteriorWalls & DIVS
            e = e & LL & DIVS
            e = e & LLB & DIVS
            e = e & nBasement & DIVS
            e = e & nFloors & DIVS
            e = e & nXcol & DIVS
            e = e & nYcol & DIVS
            e = e & ShowName & DIVS
            e = e & X0 & DIVS
            e = e & Y0 & DIVS
            e = e & Xwidth & DIVS
            e = e & Ywidth & DIVS
            e = e & IncludeReliefLoad & vbCrLf
            ' THETA is always written on its own line here, whatever MyVER is.
            e = e & THETA & vbCrLf
            ' Wall and section records follow THETA, in the same order the reader expects.
            Me.BasementWall.ToString(e, DIVS, MyVER)
            Me.ExteriorWall.ToString(e, DIVS, MyVER)
            Me.InteriorWall.ToString(e, DIVS, MyVER)
            Section_ToString(Me.BeamSec, e, DIVS)
            Section_ToString(Me.GradeBeam, e, DIVS)
            Section_ToString(Me.ColSec, e, DIVS)
            ' The version checks match the reader's, so the optional fields appear only for the
            ' versions that parse them.
            If MyVER >= 12.79 Then
                e = e & ExteriorWallBottom_Continuous & DIVS
                e = e & ExteriorWallLeft_Continuous & DIVS
                e = e & ExteriorWallRight_Continuous & DIVS
                e = e & ExteriorWallTop_Continuous & vbCrLf
            End If

            If MyVER >= 12.8 Then
                e = e & DamageAnalysisMode & DIVS & DSindex & vbCrLf
            End If
        End Sub

        ''' <summary>
        ''' Draws footings when there is no base slab, otherwise draws the slab outline. Then it
        ''' draws walls whose Load_K is 0.
        ''' </summary>
        Public Sub DrawPlan(ByRef g As Graphics, ByRef MyN As Integer, ByRef MyG As GraphSetting, ByRef MyXo As Integer, ByRef MyYo As Integer, ByRef SCLP As Double, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef ShowLetters As Boolean, ByRef Xc As Double, ByRef Yc As Double, ByRef P3 As MOD_3D_Project.Project3D_Deep)
            Dim j As Integer, k As Integer
            Dim ROW1 As Integer, COL1 As Integer
            Dim X As Double, Y As Double
            If Me.UseBaseSlab = False Then
                ' Only footings whose x and y fall inside the MyG Xmin–Xmax and Ymin–Ymax window
                ' are drawn, in light gray.
                ROW1 = Me.Foot.GetUpperBound(0)
                For j = 0 To ROW1
                    COL1 = Foot.GetUpperBound(1)
                    For k = 0 To COL1
                        X = Me.Foot(j, k).x : Y = Foot(j, k).y
                        If X >= MyG.Xmin And X <= MyG.Xmax Then
                            If Y <= MyG.Ymax And Y >= MyG.Ymin Then
                                Me.Foot(j, k).DrawPlan(g, System.Drawing.Color.LightGray, MyN, MyG, MyXo, MyYo, SCLP, ShowLetters, ShowLetters, MyI, P3)
                            End If
                        End If
                    Next k
                Next j
            Else
                ' The slab outline is built on demand: GenerateBuildingMat runs when BaseArea or
                ' its X array is Nothing, and then the outline is drawn.
                If Me.BaseArea Is Nothing Then
                    GenerateBuildingMat(True, P3)
                Else
                    If Me.BaseArea.X Is Nothing Then
                        GenerateBuildingMat(True, P3)
                    End If
                End If
                UniformSurcharge_DrawPlan(g, Me.BaseArea, MyN, MyG, MyXo, MyYo, Xc, Yc, 0.0, MyI)
            End If

            ' If Walls is Nothing, the exception is caught and only the footings or slab appear.
            Try
                ROW1 = Me.Walls.GetUpperBound(0)
                For j = 0 To ROW1
                    If Me.Walls(j).Load_K = 0 Then
                        Me.Walls(j).DrawPlan(g, MyN, MyG, MyXo, MyYo, SCLP, MyI, 0.0)
                    End If
                Next j
            Catch ex As Exception

            End Try


        End Sub

        ''' <summary>
        ''' Scans the footing grid row by row and stops at the first footing whose DetectPlan
        ''' reports a hit. Its indices go into iInt and jInt. On no hit, or if Foot is Nothing, the
        ''' function returns False and leaves iInt and jInt unchanged.
        ''' </summary>
        Public Function DetectPlan_BuildingFootings(ByRef myN As Integer, ByVal X As Double, ByVal Y As Double, ByRef iInt As Integer, ByRef jInt As Integer, Xpixel As Integer, Ypixel As Integer) As Boolean

            Dim j As Integer, k As Integer
            Dim ROW1 As Integer, COL1 As Integer
            Dim GotIt As Boolean
            GotIt = False

            Try
                ROW1 = Me.Foot.GetUpperBound(0)
                COL1 = Me.Foot.GetUpperBound(1)
                For j = 0 To ROW1
                    For k = 0 To COL1
                        GotIt = Foot(j, k).DetectPlan(X, Y, myN, Xpixel, Ypixel)
                        If GotIt = True Then
                            iInt = j
                            jInt = k
                            ' The jump leaves both loops at once, keeping the first match found.
                            GoTo A0
                        End If
                    Next k
                Next j
            Catch ex As Exception

            End Try
A0:
            Return GotIt

        End Function

        ''' <summary>
        ''' Builds a text record: a header with GradeEL as Zbottom, H + GradeEL as Ztop, nFloors as
        ''' Count and FloorT as Depth. It then lists "Node: X;Y;Z;0" lines tracing the edge of the
        ''' footing grid, using each footing's z for stage MyN.
        ''' </summary>
        Public Function GEN3D_Building(ByRef MyN As Integer, ByRef MyID As String) As String
            Dim e As String = ""
            Dim DD As String = ";"
            Dim P1 As NODE = New NODE(False)
            Dim ZTOP As Double = Me.H + Me.GradeEL
            Dim n1, n2, i, k As Integer
            e = e & ("Building" & vbCrLf)
            e = e & "ID: " & MyID & vbCrLf
            e = e & "Zbottom: " & Me.GradeEL & vbCrLf
            e = e & "Ztop: " & ZTOP & vbCrLf
            e = e & "Count: " & Me.nFloors & vbCrLf
            e = e & "Depth: " & Me.FloorT & vbCrLf
            ' The four loops walk around the grid edge without repeating corners. They go along k
            ' = 0 for i = 0..n1, then i = n1 for k = 1..n2, then k = n2 back from n1-1 to 0, then
            ' i = 0 from n2-1 down to 1. Only footings active in stage MyN are included.
            n1 = Foot.GetUpperBound(0) : n2 = Foot.GetUpperBound(1)
            k = 0
            For i = 0 To n1
                If Me.Foot(i, k).IsActive(MyN) = True Then
                    P1.X = Me.Foot(i, k).x : P1.Y = Me.Foot(i, k).y : P1.Z = Me.Foot(i, k).z(MyN)
                    e = e & "Node: " & P1.X & DD & P1.Y & DD & P1.Z & DD & "0" & vbCrLf

                End If
            Next i
            i = n1
            For k = 1 To n2
                If Me.Foot(i, k).IsActive(MyN) = True Then
                    P1.X = Me.Foot(i, k).x : P1.Y = Me.Foot(i, k).y : P1.Z = Me.Foot(i, k).z(MyN)
                    e = e & "Node: " & P1.X & DD & P1.Y & DD & P1.Z & DD & "0" & vbCrLf
                End If
            Next k
            k = n2
            ' Example with n1 = 2 and n2 = 1: the nodes are (0,0), (1,0), (2,0), (2,1), (1,1),
            ' (0,1). The last loop runs from 0 down to 1, so it adds nothing.
            For i = n1 - 1 To 0 Step -1
                If Me.Foot(i, k).IsActive(MyN) = True Then
                    P1.X = Me.Foot(i, k).x : P1.Y = Me.Foot(i, k).y : P1.Z = Me.Foot(i, k).z(MyN)
                    e = e & "Node: " & P1.X & DD & P1.Y & DD & P1.Z & DD & "0" & vbCrLf
                End If
            Next i
            i = 0
            For k = n2 - 1 To 1 Step -1
                If Me.Foot(i, k).IsActive(MyN) = True Then
                    P1.X = Me.Foot(i, k).x : P1.Y = Me.Foot(i, k).y : P1.Z = Me.Foot(i, k).z(MyN)
                    e = e & "Node: " & P1.X & DD & P1.Y & DD & P1.Z & DD & "0" & vbCrLf
                End If
            Next k
            ' Repeats footing (0,0) to close the outline. This node is written even if that
            ' footing is inactive for MyN.
            i = 0 : k = 0
            P1.X = Me.Foot(i, k).x : P1.Y = Me.Foot(i, k).y : P1.Z = Me.Foot(i, k).z(MyN)
            e = e & "Node: " & P1.X & DD & P1.Y & DD & P1.Z & DD & "0" & vbCrLf


            e = e & "END" & vbCrLf
            Return e

        End Function

    End Class

End Module
End Namespace
