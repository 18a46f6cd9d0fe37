' Defines settings structures and numeric method codes for earth-pressure and wedge analysis, then
' supplies geometry and setup helpers for stages. Two routines find where a straight line through
' a point crosses a ground polyline, scanning from one end and reporting the crossing point and
' the indices of the segment hit. Other routines give a stage flat two-point pressure profiles
' over the wall length, build a thin clickable outline around a drawn polyline, and fill a combo
' box with stage names. A last group tests whether a design section's supports allow a reduced SPW
' mode and, when applied, switches walls and stages into that mode.
Imports System.Math
Imports DEEPEX2014.Modular_Graphic_Functions
Imports DEEPEX2014.MODpolylineFunctions
Imports FoundationPier

Namespace DEEPEX2014
Partial Module MOD_Stages

    Public Structure WedgeAnalysisSettings
        ''' <summary>
        ''' SetUpBasicSPW sets this to Enums.WEDGE_ANALYSIS_TYPE.NONE, so that value is what the
        ''' reduced SPW mode relies on.
        ''' </summary>
        Public WedgeAnalysisType As Integer
        Public Wedge_ForcePAS As Boolean
        Public Wedge_ForceACT As Boolean
        Public Wedge_ACTmin As Double
        Public Wedge_ACTmax As Double
        Public Wedge_PASmin As Double
        Public Wedge_PASmax As Double
        Public Wedge_PAS_DX As Double
        Public Wedge_ACT_DX As Double
        Public WEDGE_ADJUST_FOR_LIMITS As Boolean
        Public UseWedgeOptimization As Boolean
        Public UsePressureRatingMethod As Boolean
        'ENFORCE CONTIGUOUS FAILURE SURFACE

        Public THETA As Double
        Public UseDistributionAngleActive As Boolean
        Public UseActivePressureSmoothing As Boolean
        Public SmoothingErrorValue As Boolean
        Public SmoothingError As Double

        Public CulmansApproach As Integer
        Public SmoothPassivePressures As Boolean
    End Structure

#Region "PRESSURE SLOPE METHODS"
    Public Structure CALTRANS_CT_Settings
        Public MultiplyTopStrutForce As Boolean
        Public mTopStrut As Double
        Public AssumeNegativeDisplacementAtBase As Boolean
        Public NegPercentDX As Double
        Public UseCantileverDeflectionMethod As Boolean
        Public DoFixDepthPercent As Double
        Public OptModifyWL2 As Boolean
        Public WLbyVAL As Double
    End Structure


    Public Structure ActivePressureSlopeSettingsBelowSubgrade
        Public PressureStart As Double
        Public ActiveSlope As Double
        Public ActiveSlopeBelowGWT As Double
        Public UseH As Boolean
        Public mH As Double
    End Structure

    Public Structure PassivePressureSlopeSettings
        Public DepthToStart As Double
        Public PressureStart As Double
        Public PassiveSlope As Double
        Public PassiveSlopeBelowGWT As Double
    End Structure
#End Region


    ''' <summary>
    ''' Holds integer codes compared against a stage's pressure method fields, plus a name lookup
    ''' for the bearing-capacity equation codes; it has no instance state.
    ''' </summary>
    Public Class LEMmethods
        'DRIVE METHODS
        Public Const Drive_Ka As Integer = 0
        Public Const Drive_Ko As Integer = 1
        Public Const Drive_Peck As Integer = 2
        Public Const Drive_KaTrapezoid As Integer = 3
        Public Const Drive_Custom As Integer = 4
        Public Const Drive_TwoStep_Rect As Integer = 5
        Public Const Drive_FHWA As Integer = 6
        Public Const Drive_AdaptiveApparent As Integer = 7
        Public Const Drive_KaKo As Integer = 8
        Public Const Drive_KaMult As Integer = 9
        Public Const Drive_German_EAB As Integer = 10
        Public Const Drive_WMATA As Integer = 11
        Public Const Drive_TwoStep_Rect_User As Integer = 12
        Public Const Drive_NYDEP As Integer = 13
        Public Const Drive_AASHTO_TEMP_WORKS_2nd As Integer = 14
        Public Const Drive_CTA_2017 As Integer = 15
        Public Const Drive_SCHNABEL_1982 As Integer = 16
        Public Const Drive_CoherentMethodMSE As Integer = 17
        Public Const Drive_FluidPressures As Integer = 18
        'RESISTING METHODS
        Public Const Resist_Ko As Integer = 0
        Public Const Resist_Kp As Integer = 1
        Public Const Resist_Ko_Custom As Integer = 2
        Public Const Resist_KpMult As Integer = 3
        Public Const Resist_Kp_USER As Integer = 4
        Public Const Resist_Kp_PressureSlope As Integer = 5
        ''' <summary>
        ''' Earth-pressure equation codes start at -1 rather than 0, so a zero-initialised field
        ''' selects the Coulomb entry, not Rankine.
        ''' </summary>
        Public Const KP_EQUATION_RANKINE As Integer = -1
        Public Const KP_EQUATION_COULOMB As Integer = 0
        Public Const KP_EQUATION_CAQUOT_TABLES As Integer = 1
        Public Const KP_EQUATION_DM72 As Integer = 2
        Public Const KP_EQUATION_LANCELLOTTA As Integer = 3
        Public Const KP_EQUATION_EC7 As Integer = 4
        Public Const KP_EQUATION_EC7_ORR As Integer = 5
        Public Const KP_EQUATION_COULOMB_DAS As Integer = 6
        ''' <summary>
        ''' These bearing-capacity codes again start at 0 and are the only values ReturnBCequation
        ''' recognises.
        ''' </summary>
        Public Const Ng_Vesic_1973 As Integer = 0
        Public Const Ng_Meyerhof_1963 As Integer = 1
        Public Const Ng_Hansen_1970 As Integer = 2
        Public Const Ng_EC7_1996 As Integer = 3


        ''' <summary>
        ''' Maps a bearing-capacity code to a display label; the argument is ByRef but is only read.
        ''' </summary>
        Public Shared Function ReturnBCequation(ByRef BC_EQUATION As Integer) As String

            Select Case BC_EQUATION

                Case Ng_Vesic_1973
                    Return "Vesic 1973"
                Case Ng_Meyerhof_1963
                    Return "Meyerhoff1963"

                Case Ng_Hansen_1970
                    Return "Hansen 1970"
                Case Ng_EC7_1996
                    Return "EC7 (1996)"
            End Select
            ' Any unrecognised code yields a single space rather than an empty string.
            Return " "
        End Function
    End Class

    '3/2017

    Public Function Find_Line_SurfaceIntersection(ByRef X0 As Double, ByRef Y0 As Double, ByRef m As Double, ByRef xi As Double, ByRef yi As Double, ByRef Xground() As Double,
                           ByRef Zground() As Double, ByVal LookFromleft As Boolean, Optional ByRef iP1 As Integer = 0, Optional ByRef iP2 As Integer = 0) As Boolean
        Dim i As Integer
        ' L is the last index, so the ground profile needs at least two points for any segment to
        ' be tested; Flag starts False and is only set True when a crossing is found.
        Dim L As Integer = Xground.GetUpperBound(0)
        Dim X1 As Double
        Dim Y1 As Double
        Dim X2 As Double
        Dim Y2 As Double
        Dim XA As Double
        Dim YA As Double
        Dim DX As Double
        Dim Xcross As Double
        Dim Ycross As Double
        Dim Flag As Boolean
        ' A zero slope means a horizontal line at elevation Y0, handled by direct interpolation
        ' instead of LinesIntersect.
        If m = 0 Then
            If LookFromleft = True Then
                For i = 0 To L - 1

                    ' Scanning left to right, the first segment whose left point lies at or beyond
                    ' X0 and whose elevation range contains Y0 is taken.
                    If Xground(i) >= X0 Then
                        YA = Math.Max(Zground(i), Zground(i + 1))

                        ' XA and YA are reused here to hold the segment's lowest and highest
                        ' elevations, not coordinates.
                        XA = Math.Min(Zground(i), Zground(i + 1))
                        If XA <= Y0 And Y0 <= YA Then
                            Ycross = Y0
                            If Xground(i) = Xground(i + 1) Then
                                Xcross = Xground(i)
                            Else
                                If YA <> XA Then
                                    ' DX is run over rise; for a segment from (0,10) to (10,0)
                                    ' with Y0 = 4, DX = -1 and Xcross = 0 + (-1)(4 - 10) = 6.
                                    DX = (Xground(i + 1) - Xground(i)) / (Zground(i + 1) - Zground(i))
                                    Xcross = Xground(i) + (DX * (Ycross - Zground(i)))
                                Else
                                    Xcross = Xground(i) + (DX * (Ycross - Zground(i)))
                                End If
                            End If
                            Flag = True
                            iP1 = i
                            iP2 = i + 1
                            Exit For

                        End If
                    ElseIf Xground(i) < X0 And X0 < Xground(i + 1) Then
                        ' This branch covers a segment that straddles X0; flat segments are
                        ' skipped because their rise would be zero in the DX division.
                        If Zground(i + 1) <> Zground(i) Then
                            If Y0 <= Math.Max(Zground(i + 1), Zground(i)) And Y0 >= Math.Min(Zground(i + 1), Zground(i)) Then

                                DX = (Xground(i + 1) - Xground(i)) / (Zground(i + 1) - Zground(i))
                                Xcross = Xground(i) + (DX * (Y0 - Zground(i)))
                                Ycross = Y0
                                Flag = True
                                iP1 = i
                                iP2 = i + 1
                                Exit For
                            End If
                        End If

                    End If

                Next i

            Else

                ' Scanning right to left takes the first segment whose left point is at or left of
                ' X0 and whose elevation range contains Y0.
                For i = L - 1 To 0 Step -1

                    If Xground(i) <= X0 Then
                        YA = Math.Max(Zground(i), Zground(i + 1))

                        XA = Math.Min(Zground(i), Zground(i + 1))
                        If XA <= Y0 And Y0 <= YA Then
                            Ycross = Y0
                            If Xground(i) = Xground(i + 1) Then
                                Xcross = Xground(i)
                            Else
                                If YA <> XA Then
                                    DX = (Xground(i + 1) - Xground(i)) / (Zground(i + 1) - Zground(i))
                                    Xcross = Xground(i) + (DX * (Ycross - Zground(i)))
                                Else
                                    Xcross = Xground(i) + (DX * (Ycross - Zground(i)))
                                End If
                            End If
                            ' iP1 is set to the right-hand point, the end nearer to where the scan
                            ' began, so callers see the segment ordered in the search direction.
                            iP1 = i + 1
                            iP2 = i
                            Flag = True
                            Exit For

                        End If
                    End If

                Next i

            End If
        Else
            If LookFromleft = True Then
                ' YA becomes the line's elevation at the profile's first x; ground above that
                ' means the line passes under the left end.
                YA = Y0 + (m * (Xground(0) - X0))
                If Zground(0) > YA Then
                    If m > 0 Then
                        Flag = False
                    Else
                        Flag = True
                        Ycross = Zground(0)
                        ' With a falling line, the ground is treated as extended horizontally at
                        ' its first elevation; for X0 = 0, Y0 = 0, m = -1 and Zground(0) = 0,
                        ' Xcross = 0.
                        Xcross = ((Ycross - Y0) / m) + X0
                        iP1 = 0
                        iP2 = 1
                    End If
                End If

                If Flag = False Then
                    X1 = Xground(0)
                    Y1 = Zground(0)
                    ' The loop stops at the first segment for which LinesIntersect returns True,
                    ' taking Xcross and Ycross as the point it reports, with endpoints passed left
                    ' to right.
                    For i = 1 To L
                        X2 = Xground(i)
                        Y2 = Zground(i)
                        Flag = LinesIntersect(X0, Y0, m, X1, Y1, X2, Y2, Xcross, Ycross)
                        If Flag = True Then
                            iP1 = i - 1
                            iP2 = i
                            Exit For
                        Else
                            X1 = X2
                            Y1 = Y2
                        End If
                    Next i

                    If Flag = False Then
                        ' If no segment was hit, a rising line may still reach the right end's
                        ' elevation beyond the profile; iP1 and iP2 keep the values they had
                        ' before this call in that case.
                        YA = Y0 + (m * (Xground(L) - X0))
                        If Zground(L) > YA Then
                            If m < 0 Then
                                Flag = False
                            Else
                                Flag = True
                                Ycross = Zground(L)
                                Xcross = ((Ycross - Y0) / m) + X0
                            End If
                        End If
                    End If
                End If


            Else

                ' Looking from the right first compares the line's elevation at the last ground x
                ' with the ground there.
                L = Xground.GetUpperBound(0)
                YA = Y0 + (m * (Xground(L) - X0))
                ' When the line is above the right end and rises, no crossing is reported and no
                ' segment scan is done.
                If YA > Zground(L) Then
                    If m > 0 Then
                        Flag = False
                    Else
                        Flag = True
                        Ycross = Zground(L)
                        ' A falling line is met by a horizontal extension of the last ground
                        ' elevation, giving iP1 = L and iP2 = L - 1.
                        Xcross = ((Ycross - Y0) / m) + X0
                        iP1 = L
                        iP2 = L - 1

                    End If
                Else
                    X1 = Xground(L)
                    Y1 = Zground(L)
                    For i = L - 1 To 0 Step -1
                        X2 = Xground(i)
                        Y2 = Zground(i)
                        ' Segments are visited right to left but their endpoints are still passed
                        ' in left-to-right order.
                        Flag = LinesIntersect(X0, Y0, m, X2, Y2, X1, Y1, Xcross, Ycross)
                        If Flag = True Then
                            iP1 = i + 1
                            iP2 = i
                            Exit For
                        Else
                            X1 = X2
                            Y1 = Y2
                        End If
                    Next i

                End If
            End If
        End If


        ' xi and yi are written only on success, so on failure they keep whatever the caller
        ' passed in.
        If Flag = True Then
            xi = Xcross
            yi = Ycross
        End If
        Return Flag

    End Function

    ''' <summary>
    ''' Same search as Find_Line_SurfaceIntersection, but for a sloped line the left-end check
    ''' always runs first, the right-to-left scan passes endpoints in scan order and reports iP1 =
    ''' i, and the right-end extension check follows either scan direction.
    ''' </summary>
    Public Function Find_Line_SurfaceIntersectionFromPoint(ByRef X0 As Double, ByRef Y0 As Double, ByRef m As Double, ByRef xi As Double, ByRef yi As Double, ByRef Xground() As Double,
                               ByRef Zground() As Double, ByVal LookFromleft As Boolean, Optional ByRef iP1 As Integer = 0, Optional ByRef iP2 As Integer = 0) As Boolean
        Dim i As Integer
        Dim L As Integer = Xground.GetUpperBound(0)
        Dim X1 As Double
        Dim Y1 As Double
        Dim X2 As Double
        Dim Y2 As Double
        Dim XA As Double
        Dim YA As Double
        Dim DX As Double
        Dim Xcross As Double
        Dim Ycross As Double
        Dim Flag As Boolean
        If m = 0 Then
            If LookFromleft = True Then
                For i = 0 To L - 1

                    If Xground(i) >= X0 Then
                        YA = Math.Max(Zground(i), Zground(i + 1))

                        XA = Math.Min(Zground(i), Zground(i + 1))
                        If XA <= Y0 And Y0 <= YA Then
                            Ycross = Y0
                            If Xground(i) = Xground(i + 1) Then
                                Xcross = Xground(i)
                            Else
                                If YA <> XA Then
                                    DX = (Xground(i + 1) - Xground(i)) / (Zground(i + 1) - Zground(i))
                                    Xcross = Xground(i) + (DX * (Ycross - Zground(i)))
                                Else
                                    Xcross = Xground(i) + (DX * (Ycross - Zground(i)))
                                End If
                            End If
                            Flag = True
                            iP1 = i
                            iP2 = i + 1
                            Exit For

                        End If
                    ElseIf Xground(i) < X0 And X0 < Xground(i + 1) Then
                        If Zground(i + 1) <> Zground(i) Then
                            If Y0 <= Math.Max(Zground(i + 1), Zground(i)) And Y0 >= Math.Min(Zground(i + 1), Zground(i)) Then

                                DX = (Xground(i + 1) - Xground(i)) / (Zground(i + 1) - Zground(i))
                                Xcross = Xground(i) + (DX * (Y0 - Zground(i)))
                                Ycross = Y0
                                Flag = True
                                iP1 = i
                                iP2 = i + 1
                                Exit For
                            End If
                        End If

                    End If

                Next i

            Else

                For i = L - 1 To 0 Step -1

                    If Xground(i) <= X0 Then
                        YA = Math.Max(Zground(i), Zground(i + 1))

                        XA = Math.Min(Zground(i), Zground(i + 1))
                        If XA <= Y0 And Y0 <= YA Then
                            Ycross = Y0
                            If Xground(i) = Xground(i + 1) Then
                                Xcross = Xground(i)
                            Else
                                If YA <> XA Then
                                    DX = (Xground(i + 1) - Xground(i)) / (Zground(i + 1) - Zground(i))
                                    Xcross = Xground(i) + (DX * (Ycross - Zground(i)))
                                Else
                                    Xcross = Xground(i) + (DX * (Ycross - Zground(i)))
                                End If
                            End If
                            iP1 = i + 1
                            iP2 = i
                            Flag = True
                            Exit For

                        End If
                    End If

                Next i

            End If
        Else
            ' This left-end test runs whatever LookFromleft says, so a falling line under the
            ' first ground point is resolved there even when searching from the right.
            YA = Y0 + (m * (Xground(0) - X0))
            If Zground(0) > YA Then
                If m > 0 Then
                    Flag = False
                Else
                    Flag = True
                    Ycross = Zground(0)
                    Xcross = ((Ycross - Y0) / m) + X0
                    iP1 = 0
                    iP2 = 1
                End If
            End If
            If Flag = False Then
                If LookFromleft = True Then
                    X1 = Xground(0)
                    Y1 = Zground(0)
                    For i = 1 To L
                        X2 = Xground(i)
                        Y2 = Zground(i)
                        Flag = LinesIntersect(X0, Y0, m, X1, Y1, X2, Y2, Xcross, Ycross)
                        If Flag = True Then
                            iP1 = i - 1
                            iP2 = i
                            Exit For
                        Else
                            X1 = X2
                            Y1 = Y2
                        End If
                    Next i


                Else

                    X1 = Xground(L)
                    Y1 = Zground(L)
                    For i = L - 1 To 0 Step -1
                        X2 = Xground(i)
                        Y2 = Zground(i)
                        ' Unlike the other routine, the right-hand point is passed first here, so
                        ' LinesIntersect receives the segment in scan order.
                        Flag = LinesIntersect(X0, Y0, m, X1, Y1, X2, Y2, Xcross, Ycross)
                        If Flag = True Then

                            ' iP1 is the left index and iP2 the right index, the reverse of the
                            ' other routine's right-to-left result.
                            iP1 = i
                            iP2 = i + 1

                            Exit For
                        Else
                            X1 = X2
                            Y1 = Y2
                        End If
                    Next i
                End If

                ' A rising line that missed every segment is checked against the right end's
                ' elevation after either scan.
                If Flag = False Then
                    YA = Y0 + (m * (Xground(L) - X0))

                    If Zground(L) > YA Then
                        If m < 0 Then
                            Flag = False
                        Else
                            Flag = True
                            Ycross = Zground(L)
                            Xcross = ((Ycross - Y0) / m) + X0
                        End If
                    End If
                End If
            End If
        End If
        If Flag = True Then
            xi = Xcross
            yi = Ycross
        End If
        Return Flag

    End Function

#Region "PREVIOUS METHODS"
    ''' <summary>
    ''' Gives each pressure profile of the stage two depth points, the wall top and the top minus
    ''' its length, for user-entered values to fill.
    ''' </summary>
    Public Sub GenerateCustomPressures(ByRef ST As Stage, ByRef MyW As WallInstance)

        ' ReDim without Preserve clears the arrays, so every pressure value starts at zero.
        ReDim ST.DR_PRESS.Y(1)
        ReDim ST.DR_PRESS.P(1)
        ST.DR_PRESS.Y(0) = MyW.Top
        ST.DR_PRESS.Y(1) = MyW.Top - MyW.L
        ReDim ST.RES_PRESS.Y(1)
        ReDim ST.RES_PRESS.P(1)
        ST.RES_PRESS.Y(0) = MyW.Top
        ST.RES_PRESS.Y(1) = MyW.Top - MyW.L
        '6/30/2020
        ReDim ST.EQ_Press.Y(1)
        ReDim ST.EQ_Press.P(1)
        ST.EQ_Press.Y(0) = MyW.Top
        ST.EQ_Press.Y(1) = MyW.Top - MyW.L


        ' The UPRESSL and UPRESSR profiles get the same two depths as the driving, resisting and
        ' seismic profiles.
        ReDim ST.UPRESSL.P(1)
        ReDim ST.UPRESSR.P(1)
        ReDim ST.UPRESSL.Y(1)
        ReDim ST.UPRESSR.Y(1)
        ST.UPRESSL.Y(0) = MyW.Top
        ST.UPRESSL.Y(1) = MyW.Top - MyW.L
        ST.UPRESSR.Y(0) = MyW.Top
        ST.UPRESSR.Y(1) = MyW.Top - MyW.L
    End Sub

    ''' <summary>
    ''' Builds a closed hit-test outline around a polyline drawn on screen, so clicks near the line
    ''' can be detected; the Graphics argument is not read.
    ''' </summary>
    Public Sub GenerateDetectionPathsSurfaceLine(ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyG As GraphSetting, ByRef DP As DetectionPath, ByRef g As Graphics, ByRef PT() As Dpoint)
        Dim L As Integer = PT.GetUpperBound(0)
        Dim j As Integer
        Dim k As Integer
        Dim ScaleX As Double = MyG.ScaleX
        Dim ScaleY As Double = MyG.ScaleY
        ' The upper bound L*2+1 gives room for each point twice; for L = 2, indices 0 to 2 hold
        ' the forward pass and 3 to 5 the reverse pass.
        Dim MPT(L * 2 + 1) As Point
        Dim Xmin As Double = MyG.Xmin
        Dim Ymax As Double = MyG.Ymax


        For j = 0 To L

            MPT(j).X = Xo + (PT(j).X - Xmin) * ScaleX
            ' Screen Y grows downward, so elevation is subtracted from Ymax; the +1 places this
            ' edge one pixel below the line.
            MPT(j).Y = Yo + (Ymax - PT(j).Y) * ScaleY + 1
        Next j
        k = L

        ' Walking back with -1 traces the upper edge, so the polygon forms a ribbon about two
        ' pixels tall around the polyline.
        For j = L To 0 Step -1
            k = k + 1
            MPT(k).X = Xo + (PT(j).X - Xmin) * ScaleX
            MPT(k).Y = Yo + (Ymax - PT(j).Y) * ScaleY - 1
        Next j


        DP.Handle.X = MPT(0).X
        DP.Handle.Y = MPT(0).Y

        ' The path is created on first use and reset afterwards, so repeated calls replace the
        ' outline instead of adding to it.
        If DP.GRP Is Nothing Then DP.GRP = New Drawing2D.GraphicsPath
        DP.GRP.Reset()

        ' The handle is the first point of the lower edge, matching the polyline's first vertex.
        DP.GRP.AddLines(MPT)

        DP.GRP.CloseFigure()

    End Sub

#End Region

    ''' <summary>
    ''' Item positions in the combo box match indices in the stage list, since one item is added per
    ''' stage in order.
    ''' </summary>
    Public Sub UpdateStageListComboBox(ByRef ST As List(Of Stage), ByRef CBX As ComboBox)
        ' Clearing comes before the null check, so a missing list leaves the box empty rather than
        ' stale.
        CBX.Items.Clear()
        If ST Is Nothing Then Exit Sub
        Dim i As Integer
        Dim n As String
        For i = 0 To ST.Count - 1
            n = ST(i).Name
            ' An unnamed stage is shown by its index, for example "2: Stage".
            If n = "" Then n = i & ": Stage"
            CBX.Items.Add(n)

        Next i

    End Sub

    ''' <summary>
    ''' Starts from the stage's own net water force flag and can only turn it off, never on.
    ''' </summary>
    Public Function UseNetWaterMethod(ByRef ST As Stage, ByRef tempCase As SoilCodeCase) As Boolean
        Dim a As Boolean = ST.UseNetWaterForceMethod
        ' The soil-code case can veto the method only when code cases or multiple codes are in use
        ' for the stage.
        If ST.SoilCode_Use = True Or ST.UseMultipleCodes = True Then
            If tempCase.DoNotUseNetWaterMethod = True Then a = False
        End If
        Return a
    End Function

#Region "SPW COMPATIBILITY"
    ''' <summary>
    ''' Returns True when there are no supports or every support has Type 0 or 4; the first other
    ''' type ends the scan with False.
    ''' </summary>
    Function SPWcanPerform(ByRef DS As DesignSection) As Boolean
        Dim a As Boolean
        Dim S
        S = True
        If DS.Supports.Count - 1 >= 0 Then
            Dim i As Integer
            For i = 0 To DS.Supports.Count - 1
                If DS.Supports(i).Type <> 0 And DS.Supports(i).Type <> 4 Then
                    S = False
                    Exit For

                End If

            Next i
        End If

        a = S
        Return a
    End Function

    ''' <summary>
    ''' Switches a whole design section into the reduced SPW mode: no right wall, no springs,
    ''' conventional analysis, and each stage reset by the overload below.
    ''' </summary>
    Public Sub SetUpBasicSPW(ByRef DS As DesignSection)
        DS.UseRightWall = False
        DS.UseSprings = False
        DS.UseConventional = True
        ' Both loops include their upper values, covering indices 0 through the counts returned
        ' for walls and stages.
        For i As Integer = 0 To DS.GetNumberOfWalls
            For j As Integer = 0 To DS.GetNumberOfStages
                SetUpBasicSPW(DS.Staging(i).S(j))
            Next j
        Next i
        ' Wall elements are cleared after the stages are updated, so every stage is reset even
        ' when the section has no wall elements.
        If DS.WallElements.Count = 0 Then Exit Sub
        DS.WallElements.Clear()
    End Sub

    ''' <summary>
    ''' Sets a stage to free-earth analysis and turns off slope stability, Clough, settlement,
    ''' basal, wedge and axial checks.
    ''' </summary>
    Public Sub SetUpBasicSPW(ByRef S As Stage)
        S.FreeEarth = True
        S.FixedEarth = False
        S.WallBeamAnalysisType = 2
        S.AnalyzeSlopeStability = False
        S.Clough_Calculate = False
        S.SETTL_Calc = False
        S.Calculate_BasalFS = False
        S.EQ_Method = 5
        S.EQ_WallIsRigid = False
        ' The values 7 and 6 match LEMmethods.Drive_AdaptiveApparent and Drive_FHWA, so a stage on
        ' the first drive method is moved to the second.
        If S.Drive_PressureMethod = 7 Then S.Drive_PressureMethod = 6

        S.WedgeSettings.WedgeAnalysisType = Enums.WEDGE_ANALYSIS_TYPE.NONE
        S.Calculate_AxialGEO = False
        S.UseWallAxial = False
    End Sub

    ''' <summary>
    ''' Caps the wall type at 1; a wall of type 0 also has its reinforcement and plain concrete
    ''' flags cleared.
    ''' </summary>
    Public Sub SetUpSPWwallsProp(ByRef W As Wall)
        If W.WallType > 1 Then W.WallType = 1
        If W.WallType = 0 Then
            W.UseReinforcement = False
            W.UsePlainConcrete = False
        End If
    End Sub


#End Region

End Module
End Namespace
