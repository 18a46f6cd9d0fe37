' Spreads point loads onto wall pressure profiles, reads and writes point loads as CRLF-delimited
' text blocks, draws them in elevation and plan, picks one under the cursor, and manages the
' surcharge-grid array. It also totals vertical stress at surcharge-grid points from uniform
' areas, footings, buildings, point loads and vehicles. A stage index picks each load's per-stage
' data and is clamped to the upper bound of that load's IsActive array. The pressure and stress
' routines add to their targets with +=. Calculate_SurchargeGridStresses therefore resets grid
' results before it calls the per-stage routine.
Option Strict Off
Option Explicit On

Imports System.Drawing.Drawing2D
Imports DEEPEX2014.MOD_WallTemplate
Imports DEEPEX2014.WallMesh
Imports DEEPEX2014.MOD_Surcharges
Imports DEEPEX2014.MOD_Foundations
Imports DEEPEX2014.MOD_Footings
Imports DEEPEX2014.MOD_Buildings
Imports DEEPEX2014.MOD_WalkOverLoad
Imports DEEPEX2014.MOD_GEOMETRY
Namespace DEEPEX2014
Partial Module MOD_Surcharges
    ''' <summary>
    ''' Adds the horizontal pressure of one point load to the wall's QpresI and QpresJ columns for
    ''' stage MyN1. Every result row is loaded, from the row found at the lower of the ground
    ''' surface and the load elevation down to the last row. It exits with no change when the load
    ''' is inactive, when Windex is not among the walls at the load's station, or when the start row
    ''' is already the last row. Exceptions are swallowed, so additions made before a failure stay
    ''' in place.
    ''' </summary>
    Sub PointLoad_PlaceToWall(ByRef MyN1 As Integer, ByRef U As PointLoad, ByRef ST As Stage, ByRef MyW As WallResults, ByRef Windex As Integer, ByRef MyU As Integer,
                            ByRef tempUserCode As General_SoilCode, ByRef SoilCase1 As Integer, ByRef DS As DesignSection, ByRef DR_Side As Integer, ByRef EchoString As String,
                          ByRef MyIndex As Integer, ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double, ByRef P3 As Project3D_Deep)
        'Place a point load to DEEP_EX
        'U.X,Y,Z is location of load source
        Dim IndexOfWall As Integer
        Dim n As Integer
        Dim jj, Lindex, kk As Integer, Qsum As Double
        Dim Xpx As Double
        Dim ELpl As Double
        Dim Qzz() As Double, QX1() As Double, QX2() As Double, Rx1() As Double, Rx2() As Double, L1() As Double, L2() As Double
        Dim MyPoi() As Double, MyPoj() As Double
        Dim BETA As Double
        Dim SCLFactor As Double = 1 ' scale factor that contains the Load factor, fL and the units conversion
        Dim SCLFactorElastic As Double
        Dim nLines As Integer
        Dim N2 As Integer
        Dim Xp As Double
        Dim YB, YT, YC, ELP As Double
        Dim LineSign As Integer 'MR=-1,ML=1
        Dim IndexOfElasticLoads As Integer = 5

        'First, compute load factor
        IndexOfWall = Math.Min(MyN1, U.IsActive.GetUpperBound(0))
        If U.IsActive(IndexOfWall) = False Then Exit Sub

        'check to see if load is in same Template as wall
        Dim XDS As Double
        ' Projects the load's plan X,Y onto the design section's local x axis, so that the walls
        ' at that station can be listed.
        XDS = DS.GetProjectedXCoordinateToDSlocalXaxis(U.X, U.Y)
        Dim ListOfWalls As List(Of Integer) = DS.ListOfWallsAtX(XDS, IndexOfWall)

        If ListOfWalls.Contains(Windex) = False Then Exit Sub
        ' AngleFromY is in degrees and is converted to radians, for example 90 gives π/2.
        BETA = DS.AngleFromY * Math.PI / 180

        ' Left-side start elevation is the last point of the left surface, capped by the load
        ' elevation, so loading never starts above the ground or the load.
        YT = Math.Min(ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y, U.Z(IndexOfWall))
        ' Right-side start elevation uses the first point of the right surface, capped the same
        ' way.
        YC = Math.Min(ST.SurfaceR(0).Y, U.Z(IndexOfWall))

        ' Combined factor is the load factor for this stage times the stage's mElasticLoads
        ' multiplier.
        SCLFactor = LoadFactor_PointLoad(IndexOfWall, U, MyIndex, DS, ST, tempUserCode, SoilCase1, EchoString, DR_Side, UseStandardFactorB, StandardFactor)
        SCLFactor = SCLFactor * ST.mElasticLoads



        SCLFactorElastic = 1
        If Not MyU < 2 Then SCLFactorElastic = 1 / 4 * UnitConvert(1).L / UnitConvert(MyU - 1).L

        'find elevation of top of QP1, QP2, at the wall
        Try

            Dim ELmax As Double
            Dim DrawSide As Integer 'right=-1,left=+1
            Dim IndexOfElevation As Integer
            Dim jjmax As Double
            ELmax = ST.WallTopActive
            'CHECK TO MAKE SURE POINT LOAD IS
            If U.X <= MyW.RES.x Then
                IndexOfElevation = Find_iAtEL(MyW, YT)
                Xp = MyW.RES.x
                DrawSide = -1
                jjmax = ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y
            Else
                IndexOfElevation = Find_iAtEL(MyW, YC)
                Xp = MyW.RES.x + DS.GetWallSection(Windex, P3).GetSectionWidth 'ST.WallWidth
                DrawSide = 1
                jjmax = ST.SurfaceR(0).Y
            End If
            ' Exits when the start row is at or past the last row of QpresI, because no rows
            ' remain below it to load.
            If IndexOfElevation >= MyW.QpresI.GetUpperBound(0) Then Exit Sub

            '''''''''''''define length of line loads
            ELmax = Math.Min(jjmax, ELmax)
            ' Height from the lower of the surface and the active wall top down to the active
            ' bottom; only the AREMA branch uses it.
            Dim wallHeight As Double = ELmax - ST.WallBottomActive

            ' nLines is an upper bound, so arrays hold nLines+1 rows. For example, last row 49 and
            ' start row 40 give nLines = 9, which covers rows 40..49.
            nLines = MyW.QpresI.GetUpperBound(0) - IndexOfElevation

            ReDim QX1(nLines), QX2(nLines), MyPoi(nLines), MyPoj(nLines), L1(nLines), Rx1(nLines), Rx2(nLines)

            'reset the array of pressures
            For jj = 0 To nLines
                Lindex = jj + IndexOfElevation
                L1(jj) = MyW.RES.EL(Lindex)
                Rx1(jj) = Xp
                Rx2(jj) = MyW.RES.y
                MyPoi(jj) = MyW.nPoissonI(Lindex)
                MyPoj(jj) = MyW.nPoissonJ(Lindex)
            Next jj

            ' Option 8 uses the AREMA routine with a factor of 1.0 plus the wall height, so
            ' SCLFactor is not passed on that branch.
            If DS.OptUseDistributionSurchargeApproachLEM = 8 Then    'AREMA
                CALC_PointLoadQx_AREMA(IndexOfWall, QX1, Rx1, Rx2, L1, MyPoi, U, 1.0, BETA, wallHeight)
                CALC_PointLoadQx_AREMA(IndexOfWall, QX2, Rx1, Rx2, L1, MyPoj, U, 1.0, BETA, wallHeight)
            Else
                CALC_PointLoadQx(IndexOfWall, QX1, Rx1, Rx2, L1, MyPoi, U, SCLFactor, BETA)
                CALC_PointLoadQx(IndexOfWall, QX2, Rx1, Rx2, L1, MyPoj, U, SCLFactor, BETA)
            End If

            For jj = 0 To nLines
                Lindex = jj + IndexOfElevation

                ' Negative pressures are clipped to zero on both faces, and right-face values are
                ' then negated. For example, 3.2 on the right becomes -3.2, and -0.5 on the left
                ' becomes 0.
                If DrawSide <> -1 Then
                    If DrawSide = 1 Then
                        QX1(jj) = -Math.Max(QX1(jj), 0.0#)
                        QX2(jj) = -Math.Max(QX2(jj), 0.0#)
                    End If
                Else
                    QX1(jj) = Math.Max(QX1(jj), 0.0#)
                    QX2(jj) = Math.Max(QX2(jj), 0.0#)
                End If

                ' The column is not cleared here, so pressures from several loads placed for the
                ' same stage add up.
                MyW.QpresI(Lindex, MyN1) += QX1(jj)
                MyW.QpresJ(Lindex, MyN1) += QX2(jj)

            Next jj
        Catch ex As Exception

        End Try


    End Sub
    ''' <summary>
    ''' Writes a start marker line, then the array upper bound, then each load's own text using the
    ''' DIVs separator, then a closing marker line. PointLoads_FromString reads back this same
    ''' layout.
    ''' </summary>
    Function PointLoads_ToString(ByRef U() As PointLoad, ByRef DIVs As String) As String
        'reads the string 
        'called by  MOD_3D_Project.Project_Common.WriteProjectFile:SourceDeepExLinkCSharp.Project_Common.WriteProjectFile
        Dim i As Integer
        Dim Nload As Integer
        Dim S As String
        Dim EchoString As String
        PointLoads_ToString = PointLoads_ToString & "**** START POINT LOAD DATA****" & vbCrLf

        ' GetUpperBound throws on a Nothing array; the count is then written as -1, which the
        ' reader treats as no loads.
        Try
            Nload = U.GetUpperBound(0)
        Catch ex As Exception
            Nload = -1
        End Try

        PointLoads_ToString = PointLoads_ToString & Nload & vbCrLf
        If Nload >= 0 Then
            ' If a load fails to serialize, the text written so far is kept and the closing marker
            ' is still appended.
            Try
                For i = 0 To U.GetUpperBound(0)
                    EchoString = U(i).ToString(DIVs)
                    PointLoads_ToString += EchoString
                Next i
            Catch ex As Exception

            End Try

        End If
        PointLoads_ToString = PointLoads_ToString & "**** END SURCHARGE GRID DATA****" & vbCrLf

    End Function
    ''' <summary>
    ''' Reads from position n in e, moving n past each CRLF-terminated line: the header, the count,
    ''' each load's lines, then the closing line. Because n is ByRef, the caller continues right
    ''' after this block.
    ''' </summary>
    Sub PointLoads_FromString(ByRef e As String, ByRef n As Integer, ByRef U() As PointLoad, ByRef DIVS As String, ByRef MyVER As Double)
        'reads the string 
        Dim S As String
        Dim nct As Integer
        Dim Nload As Integer
        Dim i As Integer
        nct = e.IndexOf(vbCrLf, n)
        S = e.Substring(n, nct - n)
        ' The extra 2 skips the CR LF pair that ends the line.
        n = n + S.Length + 2

        nct = e.IndexOf(vbCrLf, n)
        S = e.Substring(n, nct - n)
        ' Relies on Option Strict Off for the string-to-integer conversion; non-numeric text
        ' throws here, outside any Try.
        Nload = S
        n = n + S.Length + 2

        Try
            If Nload < 0 Then
                U = Nothing
            Else
                ' Each slot is then replaced by a new PointLoad, so the preserved entries do not
                ' survive.
                ReDim Preserve U(Nload)
                Dim double_array(0) As Double
                For i = 0 To Nload
                    U(i) = New PointLoad(0, i)
                Next
            End If
        Catch ex As Exception
            Nload = -1
        End Try

        If Nload >= 0 Then

        ' A parse failure stops the remaining loads, and n stays wherever the failing load left
        ' it.
        Try
            For i = 0 To Nload
                U(i).FromString(n, e, MyVER, DIVS)
            Next
        Catch ex As Exception
            nct = nct

        End Try
        End If

        ' Consumes the closing marker line; a CRLF must follow it for the Substring call to
        ' succeed.
        nct = e.IndexOf(vbCrLf, n)
        S = e.Substring(n, nct - n)
        n = n + S.Length + 2

    End Sub
    ''' <summary>
    ''' Converts the load's X and Z to pixels from origin Xo,Yo using the graph scales and
    ''' axis-reversal flags. It then draws a leader of length Pz times SCLLOAD, labelled with the
    ''' value and force unit, and a marker. Active loads get a solid width-2 pen in the load's
    ''' colour; inactive ones get dashed grey.
    ''' </summary>
    Sub PointLoad_Draw2D(ByRef g As Graphics, ByRef MyL As PointLoad, ByRef MyN As Integer, Xo As Integer, Yo As Integer, ByRef MyG As GraphSetting,
                       ByVal SCLLOAD As Double, ByRef MyFont As Font, ByRef MyI As ProjectInformation)
        Dim X2 As Integer, Y2 As Integer, Y As Double, DY As Double

        Dim mylen As Double
        Dim LenLine As Double = SCLLOAD

        Dim ARROWlen As Integer = 8
        Dim aColor As Color = Color.DimGray

        Dim pn = New Pen(aColor)
        Dim pnRed As New SolidBrush(Color.Red)
        Dim alpha As Double
        Dim aBrush1 As SolidBrush = pnRed

        Dim Sx As Double, Sy As Double
        Sx = MyG.ScaleX
        Sy = MyG.ScaleY

        Dim MyXR As Integer
        Dim MyYR As Integer

        Dim Xp As Double
        Dim Yp As Double
        Dim LNum As Integer = 0
        Dim XC As Double, YC As Double, Xtext As Double, Ytext As Double

        Dim IndexOfWall As Integer
        IndexOfWall = Math.Min(MyN, MyL.IsActive.GetUpperBound(0))
        ' On a reversed axis, distances are measured from the maximum and multiplied by -1. For
        ' example, with Xmin = 0, Sx = 10 and X = 2.5, the unreversed position is Xo + 25.
        If MyG.ReverseX = False Then
            MyXR = 1 : Xp = MyG.Xmin
        Else
            MyXR = -1 : Xp = MyG.Xmax
        End If
        If MyG.ReverseY = False Then
            MyYR = 1 : Yp = MyG.Ymin
        Else
            MyYR = -1 : Yp = MyG.Ymax
        End If


        '******************draw the load surfaces*************
        pn.Width = 1
        ' Assigning to an Integer rounds the pixel position implicitly under Option Strict Off.
        X2 = Xo + (MyL.X - Xp) * MyXR * Sx 'HORIZONTAL DIRECTION
        Y2 = Yo + (MyL.Z(IndexOfWall) - Yp) * MyYR * Sy 'VERTICAL DIRECTION
        pn.Color = Color.Red

        alpha = 0

        Dim LS As DataSeriesSettings
        LS.MarkSize = 3
        ' LINE bastardization, do not use for markers
        If MyL.IsActive(IndexOfWall) Then
            pn.Width = 2
            pn.Color = MyL.MyColor
            pn.DashStyle = DashStyle.Solid
            LS.ForeColor = Color.Red
            LS.BackColor = Color.White
            LS.UseBackColor = True
            LS.MarkSize = 4
            LS.MarkStyle = 4
        Else
            pn.Width = 1
            pn.Color = Color.DimGray
            pn.DashStyle = DashStyle.Dash
            LS.ForeColor = Color.DimGray
            LS.BackColor = Color.White
            LS.UseBackColor = False
            LS.MarkSize = 4
            LS.MarkStyle = 4
        End If
        ' Pz is rounded to 3 decimals, and that same value sets both the label and the leader
        ' length.
        Y = Math.Round(MyL.Pz(IndexOfWall), 3)
        Dim S As String
        S = Y & " " & MyI.UnitF & " (3D)"

        ' With alpha fixed at 0, the angle passed is π/2.
        DrawLeader(g, X2, Y2, Y * LenLine, Math.PI / 2 - alpha, ARROWlen, 0, S, pn, MyFont)
        DrawMark(g, X2, Y2, LS)
        pn.Dispose()
        pnRed.Dispose()

    End Sub

    ''' <summary>
    ''' Draws a load only when its Y lies in the caller's Ymin..Ymax band and its X and Z lie within
    ''' the graph limits. Each load has its own Try, so one failure does not stop the others.
    ''' </summary>
    Sub Pointloads_Draw(ByRef g As Graphics, ByRef MyL() As PointLoad, ByRef MyN1 As Integer, Xo As Integer, Yo As Integer, ByRef MyG As GraphSetting,
                    ByRef MyI As ProjectInformation, ByVal SCLLOAD As Double, ByVal Ymin As Double, ByVal Ymax As Double, ByRef MyFont As Font)
        'called by draw deepex
        Try
            Dim i As Integer
            Dim jmax As Integer = MyL.GetUpperBound(0)
            Dim j As Integer

            For i = 0 To jmax
                Try
                    ' The stage index is clamped per load, since loads may define different
                    ' numbers of stages.
                    j = Math.Min(MyN1, MyL(i).IsActive.GetUpperBound(0))
                    ' only draw those in window
                    If MyL(i).Y < Ymin Or MyL(i).Y > Ymax Then Continue For
                    If MyL(i).X < MyG.Xmin Or MyL(i).X > MyG.Xmax Then Continue For
                    If MyL(i).Z(j) > MyG.Ymax Or MyL(i).Z(j) < MyG.Ymin Then Continue For
                    PointLoad_Draw2D(g, MyL(i), j, Xo, Yo, MyG, SCLLOAD, MyFont, MyI)
                Catch ex As Exception

                End Try

            Next i
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Skips loads whose plan X or Y falls outside the graph window, and hands each remaining load
    ''' to its own Draw_Plan with the rotation centre and angle.
    ''' </summary>
    Sub Pointloads_DrawPlan(ByRef MyN As Integer, ByRef P() As PointLoad, ByRef g As Graphics, ByRef MyG As GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer,
                                    ByRef Xc As Double, ByRef Yc As Double, ByRef THETArad As Double, ByRef MyI As ProjectInformation)
        'Draws the linear load grid in plan view starting at Template section Y5ref
        'MyL1 is location of origin of L1 line
        'MyL2 is length measured CCW from the L1 line
        'THETA is measured in radians CCW from the line x=xc
        Dim i As Integer, jmax As Integer
        ' A Nothing array draws nothing.
        If P Is Nothing Then Exit Sub
        Try
            jmax = P.GetUpperBound(0)

            For i = 0 To jmax
                If P(i).X < MyG.Xmin Or P(i).X > MyG.Xmax Then Continue For
                If P(i).Y < MyG.Ymin Or P(i).Y > MyG.Ymax Then Continue For
                P(i).Draw_Plan(g, P(i), MyN, MyG, Xo, Yo, Xc, Yc, THETArad, MyI)
            Next i


        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Returns the index of the first load whose Detect reports a hit and stops there. It returns
    ''' -1 when none is hit or when P is Nothing, because GetUpperBound then throws and the
    ''' exception is caught.
    ''' </summary>
    Function DetectPointLoads(ByRef MyN As Integer, ByRef P() As PointLoad, ByRef Xcur As Double, ByRef Ycur As Double, ByRef Zcur As Double, ByRef Ymin As Double, ByRef Ymax As Double, ByRef MyU As Integer) As Integer
        'reports the index to the last line load that is detected at Xcur,Ycur
        'return -1 if no linear load grid is detected
        Dim i As Integer, imax As Integer
        Dim Flag As Boolean
        DetectPointLoads = -1
        Try
            imax = P.GetUpperBound(0)
            For i = 0 To imax
                'Function Detect has index values for alt sections which start at x=0
                Flag = P(i).Detect(P(i), MyN, Xcur, Ycur, Zcur, MyU, Ymin, Ymax)
                If Flag Then
                    DetectPointLoads = i
                    Exit Function
                End If
            Next i

        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Grows the array by one. The first grid is built from the given parameters. Each later grid
    ''' is built and then overwritten by CopyTo from the previous grid, then renamed, so it repeats
    ''' the last grid's settings.
    ''' </summary>
    Sub SurchargeGrid_Add(ByRef U() As SurchargeGrid, ByRef MyN As Integer, ByRef nST As Integer,
                      ByRef Z1 As Double, ByRef X1 As Double, ByRef Y1 As Double, ByRef DX As Double, ByRef DY As Double, ByRef nX As Double, ByRef nY As Double)
        'add a default linear load grid adjacent to the last for this template
        Dim imax As Integer
        Try
            imax = U.GetUpperBound(0)
        Catch ex As Exception
            ' A Nothing array gives -1, so the new grid lands at index 0.
            imax = -1
        End Try

        Try
            imax += 1
            ReDim Preserve U(imax)

            If imax = 0 Then
                U(imax) = New SurchargeGrid("Surcharge Grid " & imax, MyN, nST, nX, nY, X1, Y1, Z1, DX, DY, 0.0, True)
            Else
                U(imax) = New SurchargeGrid("Surcharge Grid " & imax, MyN, nST, nX, nY, X1, Y1, Z1, DX, DY, 0.0, True)
                U(imax - 1).CopyTo(U(imax))
                U(imax).Name = "Area surcharge " & imax
            End If

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Removes entry MyN by copying later entries down one slot and trimming the last slot. For
    ''' example, imax = 3 and MyN = 1 copies 2→1 and 3→2, then resizes to 0..2. An array with one
    ''' entry becomes Nothing whatever MyN is.
    ''' </summary>
    Sub SurchargeGrid_Delete(ByRef U() As SurchargeGrid, ByRef MyN As Integer)

        Dim i, imax As Integer
        Try
            imax = U.GetUpperBound(0)
        Catch ex As Exception
            imax = -1
        End Try

        Try
            If imax = 0 Then
                U = Nothing
            ElseIf imax > 0 Then
                If imax = MyN Then
                    ReDim Preserve U(imax - 1)
                Else
                    For i = MyN + 1 To imax
                        U(i).CopyTo(U(i - 1))
                    Next i
                    ReDim Preserve U(imax - 1)
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Visits every surcharge grid S(n) (nStages holds the grid upper bound). It first resets each
    ''' grid's results, then, for each stage where the grid is active, picks a set of load factors
    ''' and calls the per-stage routine. tempUserCode starts as a clone of user soil code 0.
    ''' </summary>
    Sub Calculate_SurchargeGridStresses(ByRef S() As SurchargeGrid, ByRef U As List(Of UniformAreaSurcharge), ByRef FT As List(Of Footing), ByRef BLD As List(Of Building),
                                        ByRef P3D() As PointLoad, ByRef VEH() As Vehicle, ByRef DS As DesignSection, ByRef P3 As Project3D_Deep)
        Dim m, i, nst As Integer, j, j1, j2 As Integer
        Dim f As Single
        Dim V() As Single, imax, nStages As Integer
        Dim n As Integer = 0
        Dim A As Single

        Dim GG132 As Integer = 4
        Dim tempUserCode As General_SoilCode
        tempUserCode = New General_SoilCode(0)
        tempUserCode.S(0) = UserSoilCodes(0).S(0).Clone
        Try

            'reset values to zero
            nStages = S.GetUpperBound(0)
            ' Reset happens before any accumulation because the per-stage routine adds into qZ
            ' with +=.
            Try
                For n = 0 To nStages
                    Try
                        j1 = S(n).IsActive.GetUpperBound(0)
                        For nst = 0 To j1
                            S(n).ResetResults(j1)
                        Next
                    Catch ex As Exception

                    End Try

                Next n
            Catch ex As Exception

            End Try

            For n = 0 To nStages
                Try
                    j1 = S(n).IsActive.GetUpperBound(0)
                    For nst = 0 To j1
                        Try


                            If S(n).IsActive(nst) Then

                                'new user loads need soil code constants reset to 1
                                tempUserCode.S(0).F_ANCH_P = 1
                                tempUserCode.S(0).F_ANCH_T = 1
                                tempUserCode.S(0).F_C = 1
                                tempUserCode.S(0).F_EQ = 1
                                tempUserCode.S(0).F_Fr = 1
                                tempUserCode.S(0).F_LP = 1
                                tempUserCode.S(0).F_LV = 1
                                tempUserCode.S(0).F_Su = 1
                                tempUserCode.S(0).F_Wall = 1
                                ' cannot use only one soil code

                                '*****************soil code based on case index*************************************
                                Dim SoilCase1 As Integer = Math.Min(DS.GetNumberOfStages(), nst)

                                ' A stage with SoilCode_Use takes a clone of the chosen code and
                                ' case, so edits never touch the shared SoilCodes table.
                                If DS.Staging(0).S(SoilCase1).SoilCode_Use = True Then   'Use soil code at stage
                                    Dim k1 As Integer = DS.Staging(0).S(SoilCase1).SoilCode_Index
                                    Dim k2 As Integer = DS.Staging(0).S(SoilCase1).SoilCode_Case
                                    tempUserCode.S(0) = SoilCodes(k1).S(k2).Clone
                                Else
                                    If DS.Staging(0).S(0).UseMultipleCodes Then tempUserCode.S(0) = UserSoilCodes(0).S(0).Clone
                                End If


                                Call Calculate_SurchargeGridStressesStage(nst, S(n), U, FT, BLD, P3D, VEH, DS, tempUserCode, P3)
                            End If

                        Catch ex As Exception

                        End Try

                    Next nst
                Catch ex As Exception

                End Try


            Next n

        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Builds Q with the grid's shape and sets every point's Poisson ratio v to 0.35. It then sums
    ''' vertical stress from uniform areas, footings, buildings, point loads and vehicles, and
    ''' finally adds Q into qZ for stage MyN. Each source group has its own Try, so a failure in one
    ''' group does not stop the later groups.
    ''' </summary>
    Sub Calculate_SurchargeGridStressesStage(ByRef MyN As Integer, ByRef S As SurchargeGrid, ByRef U As List(Of UniformAreaSurcharge), ByRef FT As List(Of Footing), ByRef BLD As List(Of Building),
                                        ByRef PT3() As PointLoad, ByRef VEH() As Vehicle, ByRef DS As DesignSection, ByRef tempUserCode As General_SoilCode, ByRef P3 As Project3D_Deep)

        Dim i, k, j As Integer, j1, j2 As Integer, n1 As Integer
        Dim W1 As Double = 0.25
        Dim qi, Qmax As Double
        Dim A As Integer = 5
        Dim Q(,) As Double
        Dim imax, jmax As Integer

        'allocate an array to contain intermediate pressures and zero it
        Try
            imax = S.x.GetUpperBound(0)
            jmax = S.x.GetUpperBound(1)
            ReDim Q(imax, jmax)

            For i = 0 To imax
                For j = 0 To jmax
                    S.v(i, j) = 0.35
                Next j
            Next i

            'add the uniform areas of surcharge
            n1 = U.Count - 1
            For k = 0 To n1
                Try
                    j1 = Math.Min(MyN, U(k).IsActive.GetUpperBound(0))
                    If U(k).IsActive(j1) = False Then Continue For

                    ' Permanent areas are scaled by F_LP and others by F_LV. Both are 1 unless a
                    ' soil code was loaded for this stage.
                    qi = 1
                    If U(k).IsPerm Then
                        qi = tempUserCode.S(0).F_LP
                    Else
                        qi = tempUserCode.S(0).F_LV
                    End If

                    Call CALC_UniformAreaSurchargeQzArray(MyN, Q, S.x, S.y, S.z, S.v, U(k), W1, A, qi)

                Catch ex As Exception

                End Try

            Next k
        Catch ex As Exception

        End Try

        'footings
        Try

            n1 = FT.Count - 1
            For k = 0 To n1
                ' Footing stage index is clamped to the footing's data, and j2 separately to the
                ' design-section stage count.
                j1 = MyN
                j1 = Math.Min(MyN, FT(k).IsActive.GetUpperBound(0))

                j2 = Math.Min(j1, DS.GetNumberOfStages)
                If Not FT(k).IsActive(j1) Then Continue For

                For i = 0 To imax
                    For j = 0 To jmax
                        ' Only grid points at or below the footing elevation receive footing
                        ' stress.
                        If S.z(i, j) > FT(k).z(j1) Then Continue For
                        qi = 0
                        Call Footing_Sz(FT(k), j1, DS.Staging(0).S(j2), S.x(i, j), S.y(i, j), S.z(i, j), qi, DS.Staging(0).MyWall, S.v(i, j), 0, P3)
                        Q(i, j) += qi
                    Next j
                Next i

            Next k
        Catch ex As Exception

        End Try


        'buildings
        Try

            n1 = BLD.Count - 1
            j2 = MyN
            j2 = Math.Min(MyN, DS.GetNumberOfStages)

            For i = 0 To imax
                For j = 0 To jmax
                    qi = 0
                    ' All buildings are totalled by a single call per grid point.
                    qi = Calculate_SZ_BuildingFootings_AtPoint(MyN, BLD, S.x(i, j), S.y(i, j), S.z(i, j), S.v(i, j), DS.Staging(0).S(j2), DS.Staging(0).MyWall, DS, tempUserCode, P3)
                    Q(i, j) += qi
                Next j
            Next i

        Catch ex As Exception

        End Try

        'point loads
        Try
            ' Point loads and vehicles are both scaled by the live-load factor F_LV.
            qi = tempUserCode.S(0).F_LV
            n1 = PT3.GetUpperBound(0)
            For k = 0 To n1
                Try
                    Call CALC_PointLoadQzArray(MyN, Q, S.x, S.y, S.z, S.v, PT3(k), qi)
                Catch ex As Exception

                End Try

            Next k
        Catch ex As Exception

        End Try


        'vehicle loads/trucks
        Try
            qi = tempUserCode.S(0).F_LV
            n1 = VEH.GetUpperBound(0)
            For k = 0 To n1
                Try
                    Call Vehicle_surchargeArrayQZ(MyN, Q, S.x, S.y, S.z, S.v, VEH(k), qi)
                Catch ex As Exception

                End Try
            Next k
        Catch ex As Exception

        End Try


        'add Q array to the final stresses
        Try
            For i = 0 To imax
                For j = 0 To jmax
                    ' Adds into the stage's qZ; Calculate_SurchargeGridStresses cleared it
                    ' beforehand.
                    S.qZ(i, j, MyN) += Q(i, j)
                Next j
            Next i
        Catch ex As Exception

        End Try



    End Sub

End Module
End Namespace
