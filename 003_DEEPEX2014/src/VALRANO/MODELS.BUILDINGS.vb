' Keeps a building wall's geometry, material, loads and per-index activity flags, and moves that
' state between screen drawing, a delimited text format, XML and unit changes. Each wall runs
' between two plan points (xb1,yb1) and (xb2,yb2), with thickness T, base level zb and height H.
' Draw_Rotated draws it as an elevation box and DrawPlan draws it as a plan rectangle. Both clamp
' the requested index to the last IsActive flag and treat inactive walls differently. ToString and
' String_ToBuildingWall must write and read fields in exactly the same order, switching layout on
' the format number MyVER. Set_eCritical derives eCrit from MatCritIndex and a profile list; a
' read without those fields leaves index -1, so eCrit stays 0.003.
Namespace DEEPEX2014
Partial Module MOD_Buildings


    Partial Public Class BuildingWall
        '
        '
        'LOADS

        'EVALUATES INDICES to SINGLE PILE LOAD
        'IF LoadsType = 1 Then
        'i = This%Load_I
        'j = This%Load_J
        'ELSE
        'K = This%Load_K
        'END IF

        '
        'CHOOSEN BY THE USER
        '

        Public Sub Draw_Rotated(ByRef MyN1 As Integer, ByRef g As Graphics, ByRef MyG As MODgraphs.GraphSetting,
                                ByRef SCLx As Double, ByRef SCLz As Double, ByRef Xo As Integer, ByRef Zo As Integer, ByRef DrawWithinLimits As Boolean,
                                ByRef xWall As Double, ByRef yWall As Double, ByRef THETAdeg As Double)
            Dim MyN As Integer
            ' A request past the last flag uses the last one, so every higher index repeats the
            ' final flag's state.
            MyN = Math.Min(MyN1, UBound(Me.IsActive))
            If Me.IsActive(MyN) = False Then Return
            ' With DrawWithinLimits set, a wall whose top zb+H is above MyG.Ymax or whose base is
            ' below MyG.Ymin is not drawn at all rather than clipped.
            If DrawWithinLimits = True Then
                If (Me.zb + Me.H > MyG.Ymax) Or (Me.zb < MyG.Ymin) Then
                    Return
                End If
            End If

            ' Only the plan end points are transformed; afterwards just the X values set the box's
            ' horizontal extent, and the Y values are never drawn.
            Dim X(1), Y(1) As Double
            X(0) = Me.xb1
            X(1) = Me.xb2
            Y(0) = Me.yb1
            Y(1) = Me.yb2
            ' The end points go to TransformCoordinatesXref with xWall, yWall and THETAdeg only
            ' when the angle is nonzero, so at zero the raw xb1 and xb2 are used.
            If THETAdeg <> 0 Then TransformCoordinatesXref(X, Y, xWall, yWall, THETAdeg, False)
            '
            Dim i, j, k, l As Integer
            Dim MyPen As New Pen(System.Drawing.Color.Black)
            MyPen.Width = 1
            Dim MyBrush As New SolidBrush(Color.LightGray)
            '
            i = CInt(Xo + (Math.Min(X(0), X(1)) - MyG.Xmin) * SCLx)
            ' Screen y grows downward, so j is the wall top measured down from MyG.Ymax. Example:
            ' Ymax = 10, zb = 2, H = 3, SCLz = 20, Zo = 5 gives j = 5 + 5*20 = 105 and, below, l =
            ' 60.
            j = CInt(Zo + (MyG.Ymax - Me.zb - Me.H) * SCLz)
            k = CInt(Math.Abs(X(1) - X(0)) * SCLx)
            ' After rotation the two ends can share one x, which would give a zero-width box; the
            ' thickness gives it width instead. Example: T = 0.4, SCLx = 100 shifts i by -20 and
            ' sets k = 40.
            If k = 0 Then 'WE HAVE A LINE
                i = CInt(i + -Me.T * SCLx / 2)
                k = CInt((Me.T * SCLx))
            End If
            l = CInt(Me.H * SCLz)
            ' The fill uses the wall's own colour, and the black outline is drawn after it so the
            ' outline stays on top.
            MyBrush.Color = Me.MyColor
            g.FillRectangle(MyBrush, i, j, k, l)
            g.DrawRectangle(MyPen, i, j, k, l)
            MyPen.Dispose()
            MyBrush.Dispose()
        End Sub

        ''' <summary>
        ''' Copies this wall into B2, which ends up pointing at a new instance because the
        ''' two-argument overload replaces it.
        ''' </summary>
        Overloads Sub Copy(ByRef B2 As BuildingWall)
            Call Copy(Me, B2)
        End Sub
        Overloads Sub Copy(ByRef b1 As BuildingWall, ByRef b2 As BuildingWall)
            Dim i, k As Integer
            '
            b2 = New BuildingWall
            ' UBound throws when IsActive is Nothing; k = -1 then marks that there are no flags,
            ' and the copy also ends with Nothing.
            Try
                k = UBound(b1.IsActive)
            Catch ex As Exception
                k = -1
            End Try
            b2.DENS = b1.DENS
            b2.H = b1.H
            b2.LoadBearingType = b1.LoadBearingType
            b2.IsLocationType = b1.IsLocationType
            b2.Load_I = b1.Load_I
            b2.Load_Index = b1.Load_Index
            b2.Load_J = b1.Load_J
            b2.Load_K = b1.Load_K
            b2.LoadsType = b1.LoadsType
            '
            b2.MAT = b1.MAT
            ' The material is then passed to MOD_Materials.Copy_Material with both walls' MAT.
            MOD_Materials.Copy_Material(b1.MAT, b2.MAT)
            b2.MyColor = System.Drawing.Color.AliceBlue
            b2.MyColor = b1.MyColor
            '
            b2.PERcentOpen = b1.PERcentOpen
            b2.T = b1.T
            b2.Type = b1.Type
            b2.USE_MAT = b1.USE_MAT
            b2.W = b1.W
            b2.xb1 = b1.xb1
            b2.xb2 = b1.xb2
            b2.yb1 = b1.yb1
            b2.yb2 = b1.yb2
            b2.zb = b1.zb
            b2.MatCritIndex = b1.MatCritIndex
            b2.eCrit = b1.eCrit


            ' Flags are copied element by element into a fresh array, so later changes to
            ' b2.IsActive do not reach b1.
            If k >= 0 Then
                ReDim b2.IsActive(k)
                For i = 0 To k
                    b2.IsActive(i) = b1.IsActive(i)
                Next
            Else
                b2.IsActive = Nothing
            End If
        End Sub
        ''' <summary>
        ''' Acts only when CopyOnlyParameters is True. It then moves section and material settings
        ''' to BW2, while BW2's end points, height, level, loads and flags stay as they were.
        ''' </summary>
        Public Sub CopyBuildingWallParameters(ByRef BW2 As BuildingWall, ByRef CopyOnlyParameters As Boolean)
            If CopyOnlyParameters = True Then
                BW2.T = Me.T
                BW2.Type = Me.Type
                BW2.MAT = Me.MAT
                BW2.DENS = Me.DENS
                BW2.MyColor = Me.MyColor
                BW2.MatCritIndex = Me.MatCritIndex
                BW2.eCrit = Me.eCrit
            End If
        End Sub
        Public Sub DrawPlan(ByRef g As Graphics, ByRef MyN As Integer, ByRef MyG As MODgraphs.GraphSetting, ByRef MyXo As Integer, ByRef MyYo As Integer, ByRef SCLP As Double, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef THETA As Double)
            Dim X(3), Y(3), Lunit, Lbuiding, signedtheta As Double, i, j, k As Integer
            Dim xp(3), yp(3) As Integer

            '1)DRAW Footing area
            If Me.xb1 < MyG.Xmin Then Return
            ' This and the neighbouring checks return if either end point lies outside the graph
            ' window in x or y, so a wall that is partly outside is skipped, not clipped.
            If Me.xb1 > MyG.Xmax Then Return
            If Me.xb2 < MyG.Xmin Then Return
            If Me.xb2 > MyG.Xmax Then Return
            If Me.yb1 > MyG.Ymax Then Return
            If Me.yb1 < MyG.Ymin Then Return
            If Me.yb2 > MyG.Ymax Then Return
            If Me.yb2 < MyG.Ymin Then Return
            Dim p As New System.Drawing.Drawing2D.GraphicsPath
            Dim PENNA As New Pen(System.Drawing.Color.Black)
            Dim MyBrush As New SolidBrush(Me.MyColor)
            X(0) = Me.xb1
            X(1) = Me.xb2
            Y(0) = Me.yb1
            Y(1) = Me.yb2
            Lbuiding = Math.Sqrt((X(1) - X(0)) ^ 2 + (Y(1) - Y(0)) ^ 2)
            ' The end-to-end angle plus a quarter turn gives the direction across the wall; each
            ' end is shifted T/2 both ways along it.
            signedtheta = FindAnglefromX(X(1), Y(1), X(0), Y(0))
            signedtheta = signedtheta + Math.PI / 2
            ' Corners 2 and 3 are the + side at end 1 and end 0, and corners 0 and 1 below are the
            ' - side at end 0 and end 1. So 0-1-2-3 goes around the rectangle and CloseFigure
            ' joins 3 back to 0. Example: ends (0,0) and (4,0) with an across direction of +90
            ' degrees and T = 0.4 give (0,-0.2), (4,-0.2), (4,0.2), (0,0.2).
            X(2) = X(1) + 0.5 * Me.T * Math.Cos(signedtheta)
            X(3) = X(0) + 0.5 * Me.T * Math.Cos(signedtheta)
            Y(2) = Y(1) + 0.5 * Me.T * Math.Sin(signedtheta)
            Y(3) = Y(0) + 0.5 * Me.T * Math.Sin(signedtheta)
            '
            X(1) = X(1) - 0.5 * Me.T * Math.Cos(signedtheta)
            X(0) = X(0) - 0.5 * Me.T * Math.Cos(signedtheta)
            Y(1) = Y(1) - 0.5 * Me.T * Math.Sin(signedtheta)
            Y(0) = Y(0) - 0.5 * Me.T * Math.Sin(signedtheta)
            ' Plan y is flipped for the screen, with yp measured down from MyG.Ymax; a line joins
            ' each corner to the previous one, three lines in all.
            For j = 0 To 3
                xp(j) = CInt(MyXo + SCLP * (X(j) - MyG.Xmin))
                yp(j) = CInt(MyYo + SCLP * (MyG.Ymax - Y(j)))
                If j >= 1 Then
                    p.AddLine(xp(j - 1), yp(j - 1), xp(j), yp(j))
                End If
            Next j
            p.CloseFigure()
            ' Uses the same clamping as Draw_Rotated. Active walls are filled and outlined in
            ' black; inactive ones get only a grey dashed outline.
            k = Math.Min(MyN, UBound(IsActive))
            If Me.IsActive(k) = True Then
                g.FillPath(MyBrush, p)
            End If
            If Me.IsActive(k) = False Then
                PENNA.DashStyle = System.Drawing.Drawing2D.DashStyle.Dash
                PENNA.Color = System.Drawing.Color.Gray
            End If
            g.DrawPath(PENNA, p)
            p.Dispose()
            PENNA.Dispose()
            MyBrush.Dispose()
        End Sub
        ''' <summary>
        ''' Appends this wall's record to E without clearing it. The record has one line of
        ''' DIVS-separated scalars ending in zb, then a line with the colour as an ARGB integer.
        ''' Next come the material text from Material_ToString and one line per IsActive flag. For
        ''' MyVER &gt;= 12.81 a final line holds eCrit and MatCritIndex.
        ''' </summary>
        Public Sub ToString(ByRef E As String, ByRef DIVS As String, ByRef MyVER As Double)
            Dim i, j, k As Integer

            'STRING
            Dim stwall As String
            Dim MYas, MYbs, MYcs As Boolean
            ' Up to format 12.78 the location was stored as three booleans, one per
            ' UserLocationType value; only the one matching IsLocationType becomes True, and the
            ' others keep their False default.
            Select Case Me.IsLocationType
                Case MOD_Buildings.UserLocationType.ON_HEAD
                    MYas = True
                Case MOD_Buildings.UserLocationType.ANY
                    MYbs = True
                Case MOD_Buildings.UserLocationType.ON_INVERT
                    MYcs = True
            End Select
            '
            'string
            Try
                ' The first field is the flags' upper bound, or -1 when IsActive is Nothing, so
                ' the reader knows how many flag lines follow. Example: three flags write 2, then
                ' three lines.
                k = UBound(Me.IsActive)
            Catch ex As Exception
                k = -1
            End Try
            E = E & CStr(k) & DIVS
            E = E & CStr(Me.DENS) & DIVS
            E = E & CStr(Me.H) & DIVS
            If MyVER <= 12.78 Then
                E = E & CStr(MYas) & DIVS
                E = E & CStr(MYbs) & DIVS
                E = E & CStr(MYcs) & DIVS
            Else
                ' Later formats write the IsLocationType and LoadBearingType numbers directly
                ' instead of the three booleans.
                E = E & CStr(Me.IsLocationType) & DIVS
                E = E & CStr(Me.LoadBearingType) & DIVS
            End If
            E = E & CStr(Me.Load_I) & DIVS
            E = E & CStr(Me.Load_J) & DIVS
            E = E & CStr(Me.Load_K) & DIVS
            E = E & CStr(Me.Load_Index) & DIVS
            E = E & CStr(Me.LoadsType) & DIVS
            E = E & CStr(Me.PERcentOpen) & DIVS
            E = E & CStr(Me.T) & DIVS
            E = E & CStr(Me.Type) & DIVS
            E = E & CStr(Me.USE_MAT) & DIVS
            E = E & CStr(Me.W) & DIVS
            E = E & CStr(Me.xb1) & DIVS
            E = E & CStr(Me.xb2) & DIVS
            E = E & CStr(Me.yb1) & DIVS
            E = E & CStr(Me.yb2) & DIVS
            E = E & CStr(Me.zb) & vbNewLine
            E = E & CStr(Me.MyColor.ToArgb) & vbNewLine

            'STRING
            Dim ts As String
            ts = MOD_Materials.Material_ToString(Me.MAT, DIVS, MyVER)
            E = E & ts

            'STRING
            If k >= 0 Then
                For i = 0 To k
                    E = E & CStr(Me.IsActive(i)) & vbNewLine
                Next i
            End If

            ' Only records of format 12.81 or later get this line, and String_ToBuildingWall
            ' applies the same test when reading.
            If MyVER >= 12.81 Then
                'eCrit
                E = E & CStr(Me.eCrit) & DIVS & CStr(MatCritIndex) & vbNewLine
            End If
        End Sub
        ''' <summary>
        ''' Reads one record written by ToString, starting at index N of E and leaving N just past
        ''' it. Each field is the text up to the next DIVS, and N then skips the field plus one
        ''' character, so DIVS must be a single character. At line ends N skips two characters for
        ''' vbNewLine. Fields must come in exactly ToString's order for the same MyVER.
        ''' </summary>
        Public Sub String_ToBuildingWall(ByRef E As String, ByRef N As Integer, ByRef DIVS As String, ByRef MyVER As Double)
            Dim L, i, j, k As Integer
            Dim G As String
            Dim eg, fg, hg As Boolean
            L = E.IndexOf(DIVS, N)
            G = E.Substring(N, L - N)
            k = CInt(G) 'NODES
            N = N + G.Length + 1

            ' ReDim Preserve sizes IsActive to k+1 flags and keeps old values until the flag lines
            ' overwrite them; with k = -1, IsActive is left as it was.
            Try
                If k >= 0 Then
                    ReDim Preserve Me.IsActive(k)
                End If
            Catch ex As Exception
                N = -1
                'DO NOTHNG...
            End Try

            'STRING
            L = E.IndexOf(DIVS, N)
            G = E.Substring(N, L - N)
            Me.DENS = CDbl(G)
            N = N + G.Length + 1
            '
            L = E.IndexOf(DIVS, N)
            G = E.Substring(N, L - N)
            Me.H = CDbl(G)
            N = N + G.Length + 1


            ' Older records carry three booleans in the order head, any, invert, but they are
            ' applied as head, invert, any, so the last True one wins. Example: True,True,False
            ' ends as ANY. If none is True, IsLocationType keeps its previous value.
            If MyVER <= 12.78 Then
                L = E.IndexOf(DIVS, N)
                G = E.Substring(N, L - N)
                eg = CBool(G)
                N = N + G.Length + 1
                '
                L = E.IndexOf(DIVS, N)
                G = E.Substring(N, L - N)
                fg = CBool(G)
                N = N + G.Length + 1
                '
                L = E.IndexOf(DIVS, N)
                G = E.Substring(N, L - N)
                hg = CBool(G)
                N = N + G.Length + 1

                If eg = True Then Me.IsLocationType = MOD_Buildings.UserLocationType.ON_HEAD
                If hg = True Then Me.IsLocationType = MOD_Buildings.UserLocationType.ON_INVERT
                If fg = True Then Me.IsLocationType = MOD_Buildings.UserLocationType.ANY
            Else
                ' Newer records hold the two enum values, read through GetTextToCharNew with the
                ' same cursor N as the rest of the parse.
                Me.IsLocationType = GetTextToCharNew(E, N, DIVS)
                Me.LoadBearingType = GetTextToCharNew(E, N, DIVS)
            End If

            '
            L = E.IndexOf(DIVS, N)
            G = E.Substring(N, L - N)
            Me.Load_I = CInt(G)
            N = N + G.Length + 1
            '
            L = E.IndexOf(DIVS, N)
            G = E.Substring(N, L - N)
            Me.Load_J = CInt(G)
            N = N + G.Length + 1
            '
            L = E.IndexOf(DIVS, N)
            G = E.Substring(N, L - N)
            Me.Load_K = CInt(G)
            N = N + G.Length + 1
            '
            L = E.IndexOf(DIVS, N)
            G = E.Substring(N, L - N)
            Me.Load_Index = CInt(G)
            N = N + G.Length + 1
            '
            L = E.IndexOf(DIVS, N)
            G = E.Substring(N, L - N)
            Me.LoadsType = CInt(G)
            N = N + G.Length + 1
            '
            L = E.IndexOf(DIVS, N)
            G = E.Substring(N, L - N)
            Me.PERcentOpen = CDbl(G)
            N = N + G.Length + 1
            '
            L = E.IndexOf(DIVS, N)
            G = E.Substring(N, L - N)
            Me.T = CDbl(G)
            N = N + G.Length + 1
            '
            L = E.IndexOf(DIVS, N)
            G = E.Substring(N, L - N)
            Me.Type = CInt(G)
            N = N + G.Length + 1
            '
            L = E.IndexOf(DIVS, N)
            G = E.Substring(N, L - N)
            Me.USE_MAT = CBool(G)
            N = N + G.Length + 1
            '
            L = E.IndexOf(DIVS, N)
            G = E.Substring(N, L - N)
            Me.W = CDbl(G)
            N = N + G.Length + 1
            '
            L = E.IndexOf(DIVS, N)
            G = E.Substring(N, L - N)
            Me.xb1 = CDbl(G)
            N = N + G.Length + 1
            '
            L = E.IndexOf(DIVS, N)
            G = E.Substring(N, L - N)
            Me.xb2 = CDbl(G)
            N = N + G.Length + 1
            '
            L = E.IndexOf(DIVS, N)
            G = E.Substring(N, L - N)
            Me.yb1 = CDbl(G)
            N = N + G.Length + 1
            '
            L = E.IndexOf(DIVS, N)
            G = E.Substring(N, L - N)
            Me.yb2 = CDbl(G)
            N = N + G.Length + 1
            '
            L = E.IndexOf(vbNewLine, N)
            G = E.Substring(N, L - N)
            Me.zb = CDbl(G)
            N = N + G.Length + 2

            '------------
            L = E.IndexOf(vbNewLine, N)
            G = E.Substring(N, L - N)
            Dim MycolorArgb As Integer
            MycolorArgb = CInt(G)
            ' The colour is rebuilt from the ARGB integer that ToString wrote on its own line.
            Me.MyColor = System.Drawing.Color.FromArgb(MycolorArgb)
            N = N + G.Length + 2
            '------------

            'STRING MATERIAL
            MOD_Materials.String_ToMaterial(Me.MAT, E, N, DIVS, MyVER)

            'STRING
            If k >= 0 Then
                ' Reads one line per flag, k+1 lines in all, using the count taken from the
                ' record's first field.
                For i = 0 To k
                    L = E.IndexOf(vbNewLine, N)
                    G = E.Substring(N, L - N)
                    Me.IsActive(i) = CBool(G)
                    N = N + G.Length + 2
                Next i
            End If


            ' Records older than 12.81 have no eCrit line; the defaults 0.003 and -1 match what
            ' Set_eCritical uses when no profile is chosen.
            If MyVER >= 12.81 Then
                'eCrit
                Me.eCrit = GetTextToCharNew(E, N, DIVS)
                Me.MatCritIndex = GetTextToCharNew(E, N, vbNewLine)
            Else
                Me.eCrit = 0.003
                Me.MatCritIndex = -1
            End If

        End Sub
        ''' <summary>
        ''' Rescales stored values in place with factors from U: lengths by U.L, W by U.F, and DENS
        ''' by U.F/U.L^3 as a force per volume. Example: U.F = 3 and U.L = 2 turn DENS 10 into
        ''' 10*3/8 = 3.75. The material goes through ModifyUnits_STRMaterial with the same U and
        ''' DoROund.
        ''' </summary>
        Public Sub ModifyUnits(ByRef U As ModMain.UnitConversion, ByRef DoROund As Boolean)
            Dim i, j, k, l As Integer
            '
            Me.DENS = Me.DENS * (U.F / (U.L ^ 3))
            '
            'SINGLE DEFININTION
            Me.H = Me.H * U.L 'WALL HEIGTH
            '
            'MATERIAL
            MOD_Buildings.ModifyUnits_STRMaterial(Me.MAT, U, DoROund)
            '
            Me.W = Me.W * U.F
            Me.xb1 = Me.xb1 * U.L
            Me.xb2 = Me.xb2 * U.L
            Me.yb1 = Me.yb1 * U.L
            Me.yb2 = Me.yb2 * U.L
            Me.zb = Me.zb * U.L
            Me.T = Me.T * U.L
            ' Rounding to U.rF or U.rL decimal places covers W, the coordinates and T; DENS and H
            ' keep their full scaled values.
            If DoROund = True Then
                Me.W = Math.Round(Me.W, U.rF)
                Me.xb1 = Math.Round(Me.xb1, U.rL)
                Me.xb2 = Math.Round(Me.xb2, U.rL)
                Me.yb1 = Math.Round(Me.yb1, U.rL)
                Me.yb2 = Math.Round(Me.yb2, U.rL)
                Me.zb = Math.Round(Me.zb, U.rL)
                Me.T = Math.Round(Me.T, U.rL)
            End If
        End Sub

        ''' <summary>
        ''' Gives the plan length between the two end points; zb and H play no part. Example: (0,0)
        ''' to (3,4) gives 5.
        ''' </summary>
        Public Function GetLength() As Double
            Return (Math.Sqrt((Me.xb1 - Me.xb2) ^ 2 + (Me.yb1 - Me.yb2) ^ 2))
        End Function

        ''' <summary>
        ''' eCrit is reset to 0.003 and keeps that value when MatCritIndex is negative. Otherwise
        ''' the index is clamped to the last profile in C and written back, so an index that is too
        ''' large stays reduced. eCrit then takes that profile's ReturnMinEcrit. C must hold at
        ''' least one profile whenever the index is non-negative.
        ''' </summary>
        Public Sub Set_eCritical(ByRef C As List(Of MOD_CriticalCrackinStrainProfile.CriticalCrackingStrainProfile))
            Me.eCrit = 0.003
            If Me.MatCritIndex < 0 Then
                Return
            End If
            Me.MatCritIndex = Math.Min(Me.MatCritIndex, C.Count - 1)
            Me.eCrit = C.Item(Me.MatCritIndex).ReturnMinEcrit
        End Sub

        ''' <summary>
        ''' Writes one element named GENNAME with an ID attribute, holding one child per field plus
        ''' the IsActive array and the material as nested content. Unlike the text format, it always
        ''' includes IsLocationType, LoadBearingType, eCrit and MatCritIndex, with no format switch.
        ''' </summary>
        Public Sub WriteToXML(ByRef wn As Xml.XmlWriter, ByRef GENNAME As String, ByRef ID As String)
            wn.WriteStartElement(GENNAME)
            wn.WriteAttributeString("ID", ID)
            '
            wn.WriteElementString("H", Me.H)
            wn.WriteElementString("T", Me.T)
            wn.WriteElementString("Type", CStr(Me.Type))
            wn.WriteElementString("xb1", Me.xb1)
            wn.WriteElementString("yb1", Me.yb1)
            wn.WriteElementString("xb2", Me.xb2)
            wn.WriteElementString("yb2", Me.yb2)
            wn.WriteElementString("zb", Me.zb)
            wn.WriteElementString("W", Me.W)
            MOD_XML.WriteBooleanArrayToXM(wn, "IsActive", Me.IsActive, "array")
            wn.WriteElementString("DENS", Me.DENS)
            wn.WriteElementString("MyColor", Me.MyColor.ToArgb)
            wn.WriteElementString("PERcentOpen", Me.PERcentOpen)
            wn.WriteElementString("USE_MAT", CStr(Me.USE_MAT))
            MOD_Materials.WriteStructuralMaterialToXML(Me.MAT, wn, "mat", "mat")
            'LOADS
            wn.WriteElementString("LoadsType", Me.LoadsType)
            'EVALUATES INDICES to SINGLE PILE LOAD
            'IF LoadsType = 1 Then
            '   i = This%Load_I
            '   j = This%Load_J
            'ELSE
            '   K = This%Load_K
            'END IF
            wn.WriteElementString("Load_I", Me.Load_I)
            wn.WriteElementString("Load_J", Me.Load_J)
            wn.WriteElementString("Load_K", Me.Load_K)
            wn.WriteElementString("Load_Index", Me.Load_Index)
            '
            'CHOOSEN BY THE USER
            wn.WriteElementString("IsLocationType", CStr(Me.IsLocationType))
            wn.WriteElementString("LoadBearingType", CStr(Me.LoadBearingType))
            wn.WriteElementString("eCrit", CStr(Me.eCrit))
            wn.WriteElementString("MatCritIndex", CStr(Me.MatCritIndex))
            wn.WriteEndElement()
        End Sub

    End Class

End Module
End Namespace
