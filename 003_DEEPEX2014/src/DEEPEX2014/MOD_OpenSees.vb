' Converts a design section's stages, soil layers, water levels, tieback anchors and wall nodes
' into a plain-text description of one side of an excavation, and writes such text to a numbered
' file. ExportSide is the entry point. It appends the tagged blocks MESH, BOTTOM, TOP SURFACES,
' LINES, an optional SINGLE_LINES and the LEFT/RIGHT boundaries in a fixed order, and each block
' is filled by a private helper that returns space-separated coordinates. A Side of zero or below
' selects SurfaceL and the water level Z; a Side above zero selects SurfaceR and Zexc. Every
' staging read in this module goes through DS.Staging(0).
Namespace DEEPEX2014
Partial Module MOD_OpenSees
    ''' <summary>
    ''' Quad element record: four node IDs in ND_ID (indices 0 to 3), a centre node, and per-stage
    ''' activity flags and results.
    ''' </summary>
    Public Class QuadElement
        Public ID As String
        Public ND_ID(3) As Integer
        Public CENT As NODE
        Public IsActive As Boolean()
        Public Results As List(Of QuadElementResults)
        Public Sub New()

        End Sub
        ''' <summary>
        ''' IsActive and Results both get nST + 1 slots (indices 0 to nST). The AddRange fills
        ''' Results with default-valued entries, so code can assign Results(i) by index instead of
        ''' calling Add.
        ''' </summary>
        Public Sub New(ByVal nST As Integer)
            ReDim Me.IsActive(nST)
            Me.Results = New List(Of QuadElementResults)
            Me.Results.AddRange(New QuadElementResults(nST) {})
        End Sub
    End Class
    Public Class OpenSeesInterface
        Public Sub New()
        End Sub
        ''' <summary>
        ''' Any runtime error jumps to label 119 and the sub exits without reporting it. FileClose
        ''' runs first so that a file already open on nFile does not make FileOpen fail.
        ''' OpenMode.Output replaces the file's contents, and PrintLine adds a trailing newline
        ''' after vals.
        ''' </summary>
        Public Sub ExportFile(ByVal nFile As Integer, ByVal myname As String, ByRef vals As String, ByVal optOpen As Boolean)
            On Error GoTo 119
            FileClose(nFile)
            FileOpen(nFile, myname, OpenMode.Output)
            PrintLine(nFile, vals)
            FileClose(nFile)
            'Opzione: apre file di input in notepad
            If optOpen Then
                Dim NewProcess As System.Diagnostics.Process = New System.Diagnostics.Process
                ' Backslashes in the path are turned into forward slashes before the path is
                ' handed to Notepad as its argument.
                NewProcess.StartInfo = New System.Diagnostics.ProcessStartInfo("notepad.exe", myname.Replace("\", "/"))
                NewProcess.Start()
            End If
119:
        End Sub

        ''' <summary>
        ''' Exports the left side (Side = -1), using wall index 0 and the boring selected by
        ''' DS.BoringIndex.
        ''' </summary>
        Public Function ExportLeftWall_StageLeft(ByRef DS As DEEPEX2014.DesignSection, ByRef P3 As Project3D_Deep) As String
            Return ExportSide(DS.Staging(0).S, -1, DS, 0, P3.Borings.Item(DS.BoringIndex), DS.UseCustomLineMode)
        End Function
        ''' <summary>
        ''' Same as ExportLeftWall_StageLeft but with Side = 1, so the right surfaces and Zexc are
        ''' used.
        ''' </summary>
        Public Function ExportLeftWall_StageRight(ByRef DS As DEEPEX2014.DesignSection, ByRef P3 As Project3D_Deep) As String
            Return ExportSide(DS.Staging(0).S, 1, DS, 0, P3.Borings.Item(DS.BoringIndex), DS.UseCustomLineMode)
        End Function

        Public Function ExportSide(ByRef ST As List(Of Stage), ByRef Side As Integer, ByRef DS As DEEPEX2014.DesignSection, ByRef Windex As Integer, ByRef MyB As Boring, ByRef UseCustomLineModeB As Boolean) As String
            Dim i As Integer
            Dim OUT As String = ""
            'Mesh definition
            Dim mesh As Double = Math.Round(DS.PARATIE_Mesh * 3, 3)
            OUT &= "MESH: " & mesh & VbNewLine
            OUT &= "BOTTOM: " & DS.ProjectInfo.Bottom & VbNewLine
            OUT &= "START: TOP SURFACES" & VbNewLine
            'Top surfaces
            For i = 0 To ST.Count - 1
                OUT &= ExportSurface(ST.Item(i), Side)
            Next i
            OUT &= "END: TOP SURFACES" & VbNewLine
            ' BOTTOM is written a second time, after the surfaces block and before LINES.
            OUT &= "BOTTOM: " & DS.ProjectInfo.Bottom & VbNewLine
            'Lines
            OUT &= "START: LINES" & VbNewLine
            ' Custom layer lines are used only when the flag is set and the list exists; otherwise
            ' one horizontal line is drawn per boring layer.
            If UseCustomLineModeB And DS.LayerLines IsNot Nothing Then
                OUT = OUT & ExportCustomLines(DS.LayerLines)
            Else
                'Look in DPB
                OUT = OUT & ExportBorings(MyB, DS.ProjectInfo)
            End If
            'Water lines
            Dim waterOut As String = ExportWater(Side, DS.Staging(0).S)
            OUT = OUT & waterOut
            OUT &= "END: LINES" & VbNewLine
            'Single lines (anchors)
            If DS.Supports.Count <> 0 Then
                Dim myOut As String = ExportTiebacks(DS.Supports)
                ' ExportTiebacks returns Nothing when no anchor produces text, and VB compares a
                ' Nothing string as equal to "", so the SINGLE_LINES block is left out entirely.
                If myOut <> "" Then
                    OUT &= "START: SINGLE_LINES" & VbNewLine
                    OUT = OUT & myOut
                    OUT &= "END: SINGLE_LINES" & VbNewLine
                End If
            End If
            'Left boundary
            If Side <= 0 Then
                OUT &= "START: LEFT_BOUNDARY" & VbNewLine
                OUT = OUT & ExportStagesBoundary(DS.Staging(0).S, -1, True, DS.ProjectInfo, mesh)
                OUT &= "END: LEFT_BOUNDARY" & VbNewLine
                OUT &= "START: RIGHT_BOUNDARY" & VbNewLine
                OUT = OUT & ExportWallSide(DS.Staging(0).Wres, DS.Staging(0).S(0), Side, DS.ProjectInfo, mesh)
                OUT &= "END: RIGHT_BOUNDARY" & VbNewLine
            Else
                OUT &= "START: LEFT_BOUNDARY" & VbNewLine
                OUT = OUT & ExportWallSide(DS.Staging(0).Wres, DS.Staging(0).S(0), Side, DS.ProjectInfo, mesh)
                OUT &= "END: LEFT_BOUNDARY" & VbNewLine
                OUT &= "START: RIGHT_BOUNDARY" & VbNewLine
                OUT = OUT & ExportStagesBoundary(DS.Staging(0).S, Side, False, DS.ProjectInfo, mesh)
                OUT &= "END: RIGHT_BOUNDARY" & VbNewLine
            End If
            Return OUT
        End Function

        Private Function ExportSurface(ByRef ST As Stage, ByRef Side As Integer) As String
            If Side <= 0 Then
                Return ExportSurfacePoints(ST.SurfaceL) & VbNewLine
            Else
                Return ExportSurfacePoints(ST.SurfaceR) & VbNewLine
            End If
        End Function

        ''' <summary>
        ''' Writes all points on one line as "X Y X Y ...". An array with upper bound -1 yields
        ''' Nothing.
        ''' </summary>
        Private Function ExportSurfacePoints(ByRef S() As Dpoint) As String
            Dim OUT As String
            For i As Integer = 0 To S.GetUpperBound(0)
                If i = 0 Then
                    OUT = OUT & S(i).X & " " & S(i).Y
                Else
                    OUT = OUT & " " & S(i).X & " " & S(i).Y
                End If
            Next i
            Return OUT
        End Function

        Private Function ExportCustomLines(ByRef S As List(Of SurfaceLine)) As String
            Dim OUT As String
            For Each SS As SurfaceLine In S
                OUT &= ExportCustomLine(SS) & VbNewLine
            Next
            Return OUT
        End Function

        ''' <summary>
        ''' If PT is Nothing the result is Nothing, which still becomes an empty line once the
        ''' caller appends VbNewLine.
        ''' </summary>
        Private Function ExportCustomLine(ByRef S As SurfaceLine) As String
            Dim OUT As String
            If S.PT IsNot Nothing Then
                For i As Integer = 0 To S.PT.GetUpperBound(0)
                    If i = 0 Then
                        OUT = OUT & S.PT(i).X & " " & S.PT(i).Y
                    Else
                        OUT = OUT & " " & S.PT(i).X & " " & S.PT(i).Y
                    End If
                Next i
            End If
            Return OUT
        End Function

        Private Function ExportBorings(ByRef B As Boring, ByRef MyI As ProjectInformation) As String
            Dim OUT As String
            ' The loop starts at 1, so layer 0 is skipped and n layers give n - 1 lines. Each line
            ' spans MyI.Left to MyI.Right at that layer's EL.
            For i As Integer = 1 To B.MyLayers.Count - 1
                OUT &= MyI.Left & " " & B.MyLayers(i).EL & " " & MyI.Right & " " & B.MyLayers(i).EL & VbNewLine
            Next i
            Return OUT
        End Function
        Private Function ExportTiebacks(ByRef SP As List(Of Support)) As String
            Dim OUT As String
            Dim TBout As String
            If SP.Count <> 0 Then
                For i As Integer = 0 To SP.Count - 1
                    If SP(i).Type = SupportCode.Tieback Then
                        TBout = ""
                        TBout = ExportTieback(SP(i))
                        If TBout <> "" Then
                            OUT = OUT & TBout
                        End If
                    End If
                Next i
            End If
            If OUT <> "" Then
                Return OUT
            End If
        End Function

        Private Function ExportTieback(ByRef SP As Support) As String
            ' Anchors whose WallIndexEnd is above zero return Nothing and are dropped by
            ' ExportTiebacks.
            If SP.WallIndexEnd > 0 Then
                'Null: TieBack From one wall to another.
            Else
                ' Angle is in degrees. Points are stepped back from the head (X, Z) along the
                ' anchor: first to the end of the free length, then to the end of the fixed
                ' length. Example: Angle 30, Lfree 10 gives p1 = (X - 8.66, Z - 5).
                Dim p1x As Double = SP.X - SP.Lfree * Math.Cos(SP.Angle * Math.PI / 180)
                Dim p1z As Double = SP.Z - SP.Lfree * Math.Sin(SP.Angle * Math.PI / 180)
                Dim p2x As Double = SP.X - (SP.Lfree + SP.Lfix) * Math.Cos(SP.Angle * Math.PI / 180)
                Dim p2z As Double = SP.Z - (SP.Lfree + SP.Lfix) * Math.Sin(SP.Angle * Math.PI / 180)
                ' The output order is both x values first, then both z values.
                Return p1x & " " & p2x & " " & p1z & " " & p2z & VbNewLine
            End If
        End Function

        Private Function ExportWater(ByRef MySide As Integer, ByRef ST As List(Of Stage)) As String
            Dim OUT As String
            For i As Integer = 0 To ST.Count - 1
                ' Each stage adds exactly one line, even when it is empty, so line k belongs to
                ' stage k.
                OUT = OUT & ExportWater(ST(i).Water, MySide, ST.Item(i), i) & VbNewLine
            Next
            Return OUT
        End Function

        Private Function ExportWater(ByRef W As GroundWaterStageData, ByRef Side As Integer, ByRef ST As Stage, ByRef MyN As Integer) As String
            Dim x1 As Double
            Dim x2 As Double
            Dim y As Integer
            Dim z As Double
            ' Without a custom surface, the water is a horizontal line at W.Z (left side) or
            ' W.Zexc (right side). It spans from the first to the last X of that stage's surface.
            If W.UseCustomSurface = False Then
                If Side <= 0 Then
                    y = ST.SurfaceL.GetUpperBound(0)
                    x1 = ST.SurfaceL(0).X
                    x2 = ST.SurfaceL(y).X
                    z = W.Z
                Else
                    y = ST.SurfaceR.GetUpperBound(0)
                    x1 = ST.SurfaceR(0).X
                    x2 = ST.SurfaceR(y).X
                    z = W.Zexc
                End If
                Return x1 & " " & z & " " & x2 & " " & z
            Else
                Return ExportCustomLine(W.CustomSurface)
            End If
        End Function

        ''' <summary>
        ''' The wall's x is the last point of SurfaceL on the left side, or the first point of
        ''' SurfaceR on the right side.
        ''' </summary>
        Private Function ExportWallSide(ByRef W As WallResults, ByRef ST As Stage, ByRef MySide As Integer, ByRef MyI As ProjectInformation, ByRef mesh As Double) As String
            Dim x As Double
            If MySide <= 0 Then
                x = ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).X
            Else
                x = ST.SurfaceR(0).X
            End If
            Return ExportWallSideSpecific(W, x, MyI, mesh)
        End Function
        Private Function ExportWallSideSpecific(ByRef W As WallResults, ByRef x As Double, ByRef MyI As ProjectInformation, ByRef mesh As Double) As String
            Dim OUT As String
            OUT = ExportWallNodesOnVerticalLine(W, x)
            ' z0 is the last wall result elevation. Because the mesh line starts at z1 = z0, that
            ' elevation is written twice: once as a wall node and once as the first mesh point.
            Dim z0 As Double = W.RES.EL(W.RES.EL.GetUpperBound(0))
            OUT = OUT & ExportVerticalLineWithMesh(x, z0, MyI.Bottom, mesh)
            Return OUT
        End Function
        Private Function ExportWallNodesOnVerticalLine(ByRef W As WallResults, ByRef x As Double) As String
            Dim n As Integer = W.RES.EL.GetUpperBound(0)
            Dim OUT As String
            For i As Integer = 0 To n
                OUT = OUT & x & " " & W.RES.EL(i) & VbNewLine
            Next i
            Return OUT
        End Function

        Private Function ExportVerticalLineWithMesh(ByRef X As Double, ByRef z1 As Double, ByRef z2 As Double, ByRef DZ As Double) As String
            Dim OUT As String
            ' CInt rounds to the nearest integer, with halves going to even. Example: z1 = 0, z2 =
            ' -10, DZ = 1.5 gives 10 / 1.5 = 6.67, so _N = 7.
            Dim _N As Integer = CInt(Math.Abs(z2 - z1) / DZ)
            Dim Mz As Double = (z1 - z2) / _N
            Dim z As Double
            For i As Integer = 0 To _N
                ' The loop writes _N + 1 evenly spaced points, from z1 to exactly z2. With the
                ' example above the step is 10 / 7 ≈ 1.43, giving 0, -1.43, ..., -10.
                z = z1 - (z1 - z2) * i / _N
                OUT = OUT & X & " " & z & VbNewLine
            Next i
            Return OUT
        End Function

        Private Function ExportStagesBoundary(ByRef ST As List(Of Stage), ByRef Side As Integer, ByRef IsLeftLimit As Boolean, ByRef MyI As ProjectInformation, ByRef mesh As Double) As String
            Dim OUT As String
            Dim x As Double
            Dim zTOP As Double
            ' x is taken from stage 0's first point (left limit) or last point (otherwise), and
            ' zTOP is the highest elevation of that end point across all stages. For example, end
            ' elevations 0, -2 and -4 give zTOP = 0.
            If IsLeftLimit Then
                If Side <= 0 Then
                    'Looking on the left side.
                    zTOP = ST(0).SurfaceL(0).Y
                    x = ST(0).SurfaceL(0).X
                    For i As Integer = 0 To ST.Count - 1
                        zTOP = Math.Max(zTOP, ST(i).SurfaceL(0).Y)
                    Next i
                Else
                    'Looking on the right side.
                    zTOP = ST(0).SurfaceR(0).Y
                    x = ST(0).SurfaceR(0).X
                    For i As Integer = 0 To ST.Count - 1
                        zTOP = Math.Max(zTOP, ST(i).SurfaceR(0).Y)
                    Next i
                End If
            Else
                If Side <= 0 Then
                    Dim myN As Integer = ST(0).SurfaceL.GetUpperBound(0)
                    zTOP = ST(0).SurfaceL(myN).Y
                    x = ST(0).SurfaceL(myN).X
                    For i As Integer = 0 To ST.Count - 1
                        myN = ST(i).SurfaceL.GetUpperBound(0)
                        zTOP = Math.Max(zTOP, ST(i).SurfaceL(myN).Y)
                    Next i
                Else
                    Dim myN As Integer = ST(0).SurfaceR.GetUpperBound(0)
                    zTOP = ST(0).SurfaceR(myN).Y
                    x = ST(0).SurfaceR(myN).X
                    For i As Integer = 0 To ST.Count - 1
                        myN = ST(i).SurfaceR.GetUpperBound(0)
                        zTOP = Math.Max(zTOP, ST(i).SurfaceR(myN).Y)
                    Next i
                End If
            End If
            ' The boundary runs from zTOP down to the project bottom, with spacing close to the
            ' mesh size.
            OUT = ExportVerticalLineWithMesh(x, zTOP, MyI.Bottom, mesh)
            Return OUT
        End Function

    End Class

End Module
End Namespace
