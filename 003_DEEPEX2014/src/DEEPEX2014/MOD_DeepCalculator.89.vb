' Integrates stepwise value distributions stored on an RT_Line's points into a force and a moment,
' checks whether a footing lies inside the zone bounded by a base line and a back line, and places
' surcharge, footing, building and train loads onto an RT_Line. The three integrators share one
' pattern: find the point index for a cut elevation, move that point to the cut while
' interpolating its value, then sum trapezoids from a start index down to the cut. The footing
' routines pass a running list index down to the per-footing routine and accumulate its force
' outputs into moments about a given pivot. RT_LineBaseResistance sums cohesion and friction along
' a base line and keeps the weaker of two interfaces segment by segment.
Imports System.Math

Namespace DEEPEX2014
Partial Module MOD_DeepCalculator

    Partial Public Class DeepCalculator

        ''' <summary>
        ''' Sums the trapezoidal areas of column MyN of the values from point i0 down to elevation
        ''' yb, and returns that total as the force. MDR_EQ receives the sum of each trapezoid's
        ''' area times its lever arm (AT - zROT). Each segment i-1 to i uses valj(i-1) at its upper
        ''' end and vali(i) at its lower end, so a point can carry different values above and below
        ''' it. For example, with yp(0)=10, yp(1)=6, valj(0)=2 and vali(1)=4, dx=4 and
        ''' FX=0.5*(2+4)*4=12.
        ''' </summary>
        Shared Function MSE_RTline_FX_MOM_FromValues(ByVal r As RT_Line, ByRef MyN As Integer, ByRef i0 As Integer, ByRef yb As Double, ByRef MDR_EQ As Double, ByRef zROT As Double, ByRef vali(,) As Double, ByRef valj(,) As Double) As Double

            MDR_EQ = 0
            Dim LOADITEM As Double = 0

            ' iINT is the point index that Find_iAtEL gives for the cut elevation. The branches
            ' below handle yb lying above, below or exactly on yp(iINT).
            Dim iINT As Integer = Find_iAtEL(r.yp, yb)
            Dim i0array As Integer = r.xp.GetUpperBound(0)
            ' When yb is below the last point, the cut lies past the line, so the loop runs to the
            ' last index with no trimming.
            If yb < r.yp(i0array) Then iINT = i0array

            Dim dx As Double
            Dim FX As Double

            Dim FXM As Double
            Dim MDR As Double

            If iINT = i0array Then
                For i = i0 + 1 To iINT
                    dx = r.yp(i - 1) - r.yp(i)
                    FX = 0.5 * (valj(i - 1, MyN) + vali(i, MyN)) * Abs(dx)
                    LOADITEM += FX
                    ' AT places the trapezoid's resultant at the offset from
                    ' TrapezoidRight_Center, measured down from the segment's upper elevation. FXM
                    ' is the force times its distance from zROT.
                    Dim xc As Double = TrapezoidRight_Center(dx, valj(i - 1, MyN), vali(i, MyN))
                    Dim AT As Double = r.yp(i - 1) - xc
                    FXM = (AT - zROT) * FX
                    MDR += FXM
                Next
            Else
                'THE wall has surcharge at the bottom or lower. All the layer is active 
                If yb < r.yp(iINT) Then
                    'INTERMEDIATE ELEVATION
                    vali(iINT + 1, MyN) = Find_VALinBetweenX(yb, r.yp(iINT + 1), vali(iINT + 1, MyN), r.yp(iINT), valj(iINT, MyN))
                    ' r.yp is an array, so this write changes the caller's elevations even though
                    ' r is passed ByVal. Together with the interpolated value written into vali,
                    ' it cuts segment iINT to iINT+1 off at yb before the loop includes it.
                    r.yp(iINT + 1) = yb
                    For i = i0 + 1 To iINT + 1
                        dx = r.yp(i - 1) - r.yp(i)
                        FX = 0.5 * (valj(i - 1, MyN) + vali(i, MyN)) * Abs(dx)

                        LOADITEM += FX
                        Dim xc As Double = TrapezoidRight_Center(dx, valj(i - 1, MyN), vali(i, MyN))
                        Dim AT As Double = r.yp(i - 1) - xc
                        FXM = (AT - zROT) * FX
                        MDR += FXM
                    Next
                ElseIf yb > r.yp(iINT) Then
                    'INTERMEDIATE ELEVATION
                    vali(iINT, MyN) = Find_VALinBetweenX(yb, r.yp(iINT), vali(iINT, MyN), r.yp(iINT - 1), valj(iINT - 1, MyN))
                    ' When yb lies above yp(iINT), point iINT itself is moved up to yb with its
                    ' interpolated value, and the loop stops at iINT.
                    r.yp(iINT) = yb
                    For i = i0 + 1 To iINT
                        dx = r.yp(i - 1) - r.yp(i)
                        FX = 0.5 * (valj(i - 1, MyN) + vali(i, MyN)) * Abs(dx)

                        LOADITEM += FX
                        Dim xc As Double = TrapezoidRight_Center(dx, valj(i - 1, MyN), vali(i, MyN))
                        Dim AT As Double = r.yp(i - 1) - xc
                        FXM = (AT - zROT) * FX
                        MDR += FXM
                    Next
                Else
                    ' yb falls exactly on point iINT, so no point is moved.
                    For i = i0 + 1 To iINT
                        dx = r.yp(i - 1) - r.yp(i)
                        FX = 0.5 * (valj(i - 1, MyN) + vali(i, MyN)) * Abs(dx)

                        LOADITEM += FX
                        Dim xc As Double = TrapezoidRight_Center(dx, valj(i - 1, MyN), vali(i, MyN))
                        Dim AT As Double = r.yp(i - 1) - xc
                        FXM = (AT - zROT) * FX
                        MDR += FXM
                    Next
                End If
            End If
            MDR_EQ = MDR
            Return LOADITEM

        End Function
        ''' <summary>
        ''' Like MSE_RTline_FX_MOM_FromValues, but it integrates a single value array val between a
        ''' top cut yT and a bottom cut yb instead of from a fixed start index. The same val serves
        ''' both ends of each segment. Points at the cuts are overwritten in r.yp and val, so the
        ''' caller's arrays change.
        ''' </summary>
        Shared Function MSE_RTline_FX_MOM_FromValues_Exact(ByVal r As RT_Line, ByRef MyN As Integer, ByRef yT As Double, ByRef yb As Double, ByRef MDR_EQ As Double, ByRef zROT As Double, ByRef val(,) As Double) As Double

            MDR_EQ = 0
            Dim LOADITEM As Double = 0

            ' iINT is the point index for the top cut and iINTb the one for the bottom cut. Both
            ' are corrected below before they are used as loop bounds.
            Dim iINT As Integer = Find_iAtEL(r.yp, yT)
            Dim iINTb As Integer = Find_iAtEL(r.yp, yb)

            Dim i0array As Integer = r.xp.GetUpperBound(0)
            ' A bottom cut below the last point clamps iINTb to the last index.
            If yb < r.yp(i0array) Then iINTb = i0array

            Dim dx As Double
            Dim FX As Double

            Dim FXM As Double
            Dim MDR As Double

            ' A cut at or above the first point is treated as starting at index 0.
            If yT >= r.yp(0) Then iINT = 0
            If yb >= r.yp(0) Then iINTb = 0

            ' This branch covers the whole line, from the first point to the last, so nothing
            ' needs to be moved.
            If iINTb = i0array And iINT = 0 Then
                For i = iINT + 1 To iINTb
                    dx = r.yp(i - 1) - r.yp(i)
                    FX = 0.5 * (val(i - 1, MyN) + val(i, MyN)) * Abs(dx)
                    LOADITEM += FX
                    Dim xc As Double = TrapezoidRight_Center(dx, val(i - 1, MyN), val(i, MyN))
                    Dim AT As Double = r.yp(i - 1) - xc
                    FXM = (AT - zROT) * FX
                    MDR += FXM
                Next
            Else

                ' When yT is below yp(iINT), point iINT is lowered to yT with its value
                ' interpolated against point iINT+1. The loop then starts at the moved point.
                If yT < r.yp(iINT) Then
                    'INTERMEDIATE ELEVATION
                    val(iINT, MyN) = Find_VALinBetweenX(yT, r.yp(iINT + 1), val(iINT + 1, MyN), r.yp(iINT), val(iINT, MyN))
                    ' Later cuts and the loop read this moved elevation, so the top cut has to be
                    ' made before the bottom cut.
                    r.yp(iINT) = yT
                ElseIf iINT > 0 AndAlso yT > r.yp(iINT) Then
                    'INTERMEDIATE ELEVATION
                    val(iINT - 1, MyN) = Find_VALinBetweenX(yT, r.yp(iINT), val(iINT, MyN), r.yp(iINT - 1), val(iINT - 1, MyN))
                    r.yp(iINT - 1) = yT
                    ' When yT is above yp(iINT), the point above (iINT-1) is lowered to yT, and
                    ' the start index steps back so that the partial segment is included. The iINT
                    ' > 0 guard keeps iINT-1 inside the array.
                    iINT -= 1
                End If
                ' The bottom cut uses the same moves as the single-cut integrator: it moves point
                ' iINTb+1 when yb is below yp(iINTb), and it moves point iINTb when yb is above
                ' it.
                If yb < r.yp(iINTb) Then
                    'INTERMEDIATE ELEVATION
                    val(iINTb + 1, MyN) = Find_VALinBetweenX(yb, r.yp(iINTb + 1), val(iINTb + 1, MyN), r.yp(iINTb), val(iINTb, MyN))
                    r.yp(iINTb + 1) = yb
                    ' Because each cut has moved a point onto the cut elevation, the first and
                    ' last trapezoids in this loop end exactly at yT and yb.
                    For i = iINT + 1 To iINTb + 1
                        dx = r.yp(i - 1) - r.yp(i)
                        FX = 0.5 * (val(i - 1, MyN) + val(i, MyN)) * Abs(dx)

                        LOADITEM += FX
                        Dim xc As Double = TrapezoidRight_Center(dx, val(i - 1, MyN), val(i, MyN))
                        Dim AT As Double = r.yp(i - 1) - xc
                        FXM = (AT - zROT) * FX
                        MDR += FXM
                    Next
                ElseIf yb > r.yp(iINTb) Then
                    'INTERMEDIATE ELEVATION
                    val(iINTb, MyN) = Find_VALinBetweenX(yb, r.yp(iINTb), val(iINTb, MyN), r.yp(iINTb - 1), val(iINTb - 1, MyN))
                    r.yp(iINTb) = yb
                    For i = iINT + 1 To iINTb
                        dx = r.yp(i - 1) - r.yp(i)
                        FX = 0.5 * (val(i - 1, MyN) + val(i, MyN)) * Abs(dx)

                        LOADITEM += FX
                        Dim xc As Double = TrapezoidRight_Center(dx, val(i - 1, MyN), val(i, MyN))
                        Dim AT As Double = r.yp(i - 1) - xc
                        FXM = (AT - zROT) * FX
                        MDR += FXM
                    Next


                Else
                    ' yb lies exactly on point iINTb, so the loop ends there without moving a
                    ' point.
                    For i = iINT + 1 To iINTb
                        dx = r.yp(i - 1) - r.yp(i)
                        FX = 0.5 * (val(i - 1, MyN) + val(i, MyN)) * Abs(dx)

                        LOADITEM += FX
                        Dim xc As Double = TrapezoidRight_Center(dx, val(i - 1, MyN), val(i, MyN))
                        Dim AT As Double = r.yp(i - 1) - xc
                        FXM = (AT - zROT) * FX
                        MDR += FXM
                    Next
                End If
            End If
            MDR_EQ = MDR
            Return LOADITEM

        End Function
        ''' <summary>
        ''' Same integration as MSE_RTline_FX_MOM_FromValues, but the moment arm is horizontal. The
        ''' resultant's x is interpolated along each segment, and the moment is taken about xROT.
        ''' The returned force is the same trapezoid sum as before.
        ''' </summary>
        Shared Function MSE_RTline_FY_MOM_FromValues(ByVal r As RT_Line, ByRef MyN As Integer, ByRef i0 As Integer, ByRef yb As Double, ByRef MDR_EQ As Double, ByRef xROT As Double, ByRef vali(,) As Double, ByRef valj(,) As Double) As Double

            MDR_EQ = 0
            Dim LOADITEM As Double = 0
            Dim iINT As Integer = Find_iAtEL(r.yp, yb)
            Dim i0array As Integer = r.xp.GetUpperBound(0)
            If yb < r.yp(i0array) Then iINT = i0array

            Dim dx As Double
            Dim FX As Double

            Dim FXM As Double
            Dim MDR As Double

            If iINT = i0array Then
                For i = i0 + 1 To iINT
                    dx = r.yp(i - 1) - r.yp(i)
                    FX = 0.5 * (valj(i - 1, MyN) + vali(i, MyN)) * Abs(dx)
                    LOADITEM += FX
                    Dim xl As Double = TrapezoidRight_Center(dx, valj(i - 1, MyN), vali(i, MyN))
                    ' The resultant's elevation offset xl becomes a fraction xl/dx of the segment
                    ' height, and x is interpolated by that fraction. For example, xp(i-1)=0,
                    ' xp(i)=2, xl=1 and dx=4 give AT=0.5.
                    Dim AT As Double = r.xp(i - 1) + (r.xp(i) - r.xp(i - 1)) * xl / dx
                    FXM = (AT - xROT) * FX
                    MDR += FXM
                Next
            Else
                'THE wall has surcharge at the bottom or lower. All the layer is active 
                If yb < r.yp(iINT) Then
                    'INTERMEDIATE ELEVATION
                    vali(iINT + 1, MyN) = Find_VALinBetweenX(yb, r.yp(iINT + 1), vali(iINT + 1, MyN), r.yp(iINT), valj(iINT, MyN))
                    ' The cut point is moved in the caller's yp array and vali, exactly as in the
                    ' vertical-moment version.
                    r.yp(iINT + 1) = yb
                    For i = i0 + 1 To iINT + 1
                        dx = r.yp(i - 1) - r.yp(i)
                        FX = 0.5 * (valj(i - 1, MyN) + vali(i, MyN)) * Abs(dx)

                        LOADITEM += FX
                        Dim xl As Double = TrapezoidRight_Center(dx, valj(i - 1, MyN), vali(i, MyN))
                        Dim AT As Double = r.xp(i - 1) + (r.xp(i) - r.xp(i - 1)) * xl / dx
                        FXM = (AT - xROT) * FX
                        MDR += FXM
                    Next
                ElseIf yb > r.yp(iINT) Then
                    'INTERMEDIATE ELEVATION
                    vali(iINT, MyN) = Find_VALinBetweenX(yb, r.yp(iINT), vali(iINT, MyN), r.yp(iINT - 1), valj(iINT - 1, MyN))
                    r.yp(iINT) = yb
                    For i = i0 + 1 To iINT
                        dx = r.yp(i - 1) - r.yp(i)
                        FX = 0.5 * (valj(i - 1, MyN) + vali(i, MyN)) * Abs(dx)

                        LOADITEM += FX
                        Dim xl As Double = TrapezoidRight_Center(dx, valj(i - 1, MyN), vali(i, MyN))
                        Dim AT As Double = r.xp(i - 1) + (r.xp(i) - r.xp(i - 1)) * xl / dx
                        FXM = (AT - xROT) * FX
                        MDR += FXM
                    Next
                Else
                    For i = i0 + 1 To iINT
                        dx = r.yp(i - 1) - r.yp(i)
                        FX = 0.5 * (valj(i - 1, MyN) + vali(i, MyN)) * Abs(dx)

                        LOADITEM += FX
                        Dim xl As Double = TrapezoidRight_Center(dx, valj(i - 1, MyN), vali(i, MyN))
                        Dim AT As Double = r.xp(i - 1) + (r.xp(i) - r.xp(i - 1)) * xl / dx
                        FXM = (AT - xROT) * FX
                        MDR += FXM
                    Next
                End If
            End If
            MDR_EQ = MDR
            Return LOADITEM

        End Function


        ''' <summary>
        ''' Returns True when the point (x, z) lies on or above the governing line at x. Inside the
        ''' horizontal span of the base line's two ends and the wall-side surface x, the governing
        ''' line is the base line. Outside that span it is the back line. It returns False when
        ''' Find_VALatX gives no elevation at x.
        ''' </summary>
        Shared Function PointIsWithinMSElines(ByRef x As Double, ByRef z As Double, ByRef Rback As RT_Line, ByRef Rbase As RT_Line, ByRef ST As Stage, ByRef DR_SIDE As Integer) As Boolean
            Dim x0, xD0, xDn As Double

            ' xD0 is the wall-side edge of the surface. It is the first point of SurfaceR, or the
            ' last point of SurfaceL when DR_SIDE is zero or negative.
            xD0 = ST.SurfaceR(0).X
            If DR_SIDE <= 0 Then xD0 = ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).X

            ' x0 and xDn bound the span that holds the base line's end points and the surface
            ' edge, whatever the order of those points.
            x0 = Min(Min(Rbase.xp(0), Rbase.xp(Rbase.np)), xD0)
            xDn = Max(Max(Rbase.xp(0), Rbase.xp(Rbase.np)), xD0)

            Dim zb, zt As Double
            If x >= x0 And x <= xDn Then
                'point is within footing with FL 
                'find bottom  Base line
                If Find_VALatX(Rbase.xp, Rbase.yp, x, zb, 0) Then
                    If z >= zb Then
                        Return True
                    Else
                        Return False
                    End If
                End If
            Else
                'find back line
                If Find_VALatX(Rback.xp, Rback.yp, x, zt, 0) Then
                    If z >= zt Then
                        Return True
                    Else
                        Return False
                    End If
                End If

            End If

            Return False

        End Function
        ''' <summary>
        ''' Adds every surcharge kind in the design section onto the RT_Line for stage MyN, in this
        ''' order: area surcharges, then footings, then buildings, then each train. Each kind is
        ''' only processed when its list is non-empty.
        ''' </summary>
        Shared Sub MSE_PassSurchargesToRTline(ByRef r As RT_Line,
                                      ByRef MyN As Integer,
                                      ByRef ST As Stage,
                                      ByRef W As WallInstance,
                                      ByRef DS As DesignSection,
                                      ByRef P3 As Project3D_Deep,
                                      ByRef LF As Double,
                                      ByRef MyW As WallResults,
                                      ByVal Windex As Integer,
                                      ByRef GWT As GroundWaterStageData,
                                      ByRef MySoils As List(Of Soil),
                                      ByRef tempUserCode As General_SoilCode,
                                      ByRef SoilCase1 As Integer,
                                      ByRef UseStandardFactorB As Boolean,
                                      ByRef StandardFactor As Double,
                                      UnfavorableIsDown As Boolean,
                                      ByRef DRside As Integer,
                                      OptIncludeField As Boolean)

            ' The active wall height is floored at 1 before the footing and building routines
            ' receive it.
            Dim WallH As Double = ST.WallTopActive - ST.WallBottomActive    ' Find the Wall Height
            WallH = Max(WallH, 1)
            If DS.Surcharges.Count > 0 Then

                RT_Line_PlaceQy_Surcharges(r, DS.Surcharges, MyN, ST, W, P3, tempUserCode, SoilCase1, DS, UnfavorableIsDown, UseStandardFactorB, StandardFactor, OptIncludeField)
            End If

            ' The footing and building routines take a favorable flag, which is the inverse of
            ' UnfavorableIsDown.
            Dim IsFavorable As Boolean = True
            If UnfavorableIsDown = True Then IsFavorable = False

            'calculate special forces and moments applied from footings  and the forces applied to other wall 
            If P3.Footings.Count > 0 Then Calc_RT_LineFootingsSur(MyN, r, P3.Footings,
                                                          MyW, W.X, W.Y, ST, DS.ProjectInfo.UnitSystem,
                                                          MySoils, DS,
                                                          tempUserCode,
                                                          W, P3, WallH, IsFavorable)


            'calculate special forces and moments applied from buildings 
            'did not consider inclined structures and other special cases 
            If P3.Buildings.Count > 0 Then Calc_RT_Line_BuildingsSur(MyN, P3.Buildings, r,
                                                             MyW, W.X, W.Y, ST, DS.ProjectInfo.UnitSystem,
                                                             MySoils, DS,
                                                             tempUserCode,
                                                             W, P3, WallH, IsFavorable)

            'calculate special forces and moments applied from Railway Pressure 
            If DS.Trains.Count > 0 Then
                ' Each train adds two contributions to the same line, its embankment load first
                ' and then its track stage loads, with identical factor settings.
                For Each ATrain As TrainTrackLoad In DS.Trains
                    TrainLoadCalculator.PlaceTrainEmbankmentLoadOnRTline(ATrain, r, MyN, MyW,
                                                                              ST, Windex, DS,
                                                                              tempUserCode, SoilCase1, DRside,
                                                                              UseStandardFactorB,
                                                                           StandardFactor, False, Nothing, 0,
                                                                           MySoils, W, 1, Nothing, P3, UnfavorableIsDown)
                    TrainLoadCalculator.PlaceTrainTrackStageLoadsOnRTLine(ATrain, r, MyN, MyW,
                                                                               ST, Windex, DS,
                                                                               tempUserCode, SoilCase1, DRside,
                                                                                UseStandardFactorB,
                                                                               StandardFactor, False, Nothing, 0,
                                                                                MySoils, W, 1, Nothing, P3, UnfavorableIsDown)

                Next

            End If

        End Sub

        ''' <summary>
        ''' Returns the total footing force along the design-section direction for all footings in
        ''' FL. It adds up the per-footing results, which are zero for footings that are inactive,
        ''' not applicable, piled or outside the zone.
        ''' </summary>
        Shared Function MSE_FootingLoadFxComponentsWithin(ByRef r As RT_Line,
                                                                ByRef rb As RT_Line,
                                                                ByRef DS As DesignSection,
                                                                ByRef MyN As Integer,
                                                                ByRef FL As List(Of Footing),
                                                                ByVal DR_Side As Integer,
                                                                ByRef ST As Stage,
                                                                ByRef P3 As Project3D_Deep,
                                                                ByRef MyW As WallResults,
                                                              ByRef tempUserCode As General_SoilCode,
                                                              ByRef SoilCase1 As Integer,
                                                              ByRef UseStandardFactorB As Boolean,
                                                              ByVal StandardFactor As Double) As Double


            Dim FX As Double
            Dim i As Integer
            If FL.Count = 0 Then
                Return 0

            Else
                ' The index starts at -1 and is raised before each call, so every footing receives
                ' its position in FL as Findex, including footings that end up contributing
                ' nothing.
                i = -1
                For Each aFooting As Footing In FL
                    i += 1
                    FX += MSE_FootingLoadFxComponentsWithinBase(r,
                                                                rb,
                                                                     DS,
                                                                     MyN,
                                                                     aFooting,
                                                                     DR_Side,
                                                                     ST, P3, MyW, tempUserCode, i, SoilCase1,
                                                                    UseStandardFactorB, StandardFactor)
                Next
                Return FX


            End If

        End Function


        ''' <summary>
        ''' Returns one footing's horizontal force, per unit width and factored, inside the zone
        ''' between r and rb. Vforce receives the matching factored vertical load and xINTER the
        ''' footing centre x. The steps are: check the footing, find its centre, project Vx and Vy
        ''' onto the direction of its first path edge, scale by the share of area inside the walls,
        ''' divide by width and apply the load factor.
        ''' </summary>
        Shared Function MSE_FootingLoadFxComponentsWithinBase(ByRef r As RT_Line,
                                                      ByRef rb As RT_Line,
                                                      ByRef DS As DesignSection,
                                                      ByRef MyN As Integer,
                                                      ByRef F As Footing,
                                                     ByVal DR_Side As Integer,
                                                     ByRef ST As Stage,
                                                     ByRef P3 As Project3D_Deep,
                                                      ByRef MyW As WallResults,
                                                      ByRef tempUserCode As General_SoilCode,
                                                      ByVal Findex As Integer,
                                                      ByRef SoilCase1 As Integer,
                                                      ByRef UseStandardFactorB As Boolean,
                                                      ByVal StandardFactor As Double,
                                                      Optional ByRef Vforce As Double = 0,
                                                      Optional ByRef xINTER As Double = 0) As Double

            ' The stage index is clamped to the last entry of IsActive, so a stage past the
            ' footing's arrays reuses its last stage values.
            Dim MyMstage As Integer = Min(MyN, F.IsActive.GetUpperBound(0))


            If Not F.IsActive(MyMstage) Then
                Return 0


            End If
            If Not DS.FootingIsApplicableToDS(F) Then
                'the footing can not have effect to the design section based on its details 
                Return 0

            End If
            ' Footings with piles give no force through this path.
            If F.Piles.Count > 0 Then Return 0


            Dim FPath As List(Of Node3D)
            FPath = F.ReturnAdjustedPath(DS.Staging(0).MyWall.X, DS.Staging(0).MyWall.Y, DS.AngleFromY, MyN)
            Dim xT, zT As Double

            ' The footing centre is the midpoint of path points 0 and 2.
            xT = (FPath(0).X + FPath(2).X) / 2
            zT = (FPath(0).Y + FPath(2).Y) / 2
            ' xINTER is set before the within test, so the caller gets the centre x even when the
            ' footing is outside and zero is returned.
            xINTER = xT

            Dim IsWithin As Boolean


            If PointIsWithinMSElines(xT, zT, r, rb, ST, DR_Side) Then
                IsWithin = True


            End If
            If Not IsWithin Then
                Return 0

            End If

            Dim INN As Double
            Dim FY As Double
            Dim FS As Double


            'find FY applied based on imaginary plane that is perpendicular to the design section line


            FS = FindAnglefromX(FPath(1), FPath(0))

            'plane1 x


            INN = FS
            ' The horizontal components are projected onto the direction of the edge from path
            ' point 1 to path point 0. For an angle of 0 this gives Vx, and for 90 degrees it
            ' gives Vy.
            FY = F.Vx(MyMstage) * Cos(INN) + F.Vy(MyMstage) * Sin(INN)

            Dim xFI, xFF, Atotal, Awithin, W, xc, zc As Double
            'path is drawn from left to the right 

            xFI = Max(r.xp(0), rb.xp(0))
            ' xFI is the largest and xFF the smallest x among the back line start and the two base
            ' line ends. Together they bound the area clip.
            xFI = Max(xFI, rb.xp(rb.np))
            xFF = Min(r.xp(0), rb.xp(0))
            xFF = Min(xFF, rb.xp(rb.np))
            W = MyW.S
            ' A zero spacing MyW.S is replaced by 1, so the later divisions by W do not fail.
            If W = 0 Then W = 1

            xc = W / 2
            zc = -W / 2

            Atotal = F.Bx * F.By

            'find area of footing within the two walls 
            Awithin = Path_Area_WithinBoundaries(FPath, xFI, xFF, xc, zc)

            ' The area ratio is capped at 1. For example, Bx=2 and By=3 give Atotal=6, and
            ' Awithin=3 gives 0.5, so Vx=10 at angle 0 becomes 5. With W=2 and FS1=1.5 the result
            ' is 3.75.
            FY = FY * Min(Awithin / Atotal, 1)


            'Find the FOS applied  
            FY *= 1 / W

            Dim FS1 As Double = LoadFactor_Footing(MyN, F, Findex, DS, ST, tempUserCode, SoilCase1, Nothing, DR_Side, UseStandardFactorB, StandardFactor, xT)
            FY *= FS1
            ' The vertical load is scaled the same way as the horizontal force: by area ratio,
            ' load factor and width.
            Vforce = F.P(MyMstage) * Min(Awithin / Atotal, 1) * FS1 / W
            Return FY

        End Function


        ''' <summary>
        ''' Adds up the footing forces like MSE_FootingLoadFxComponentsWithin, and also adds to MRES
        ''' and MDR. MRES gets each vertical load times its horizontal distance from xROT, and MDR
        ''' gets each horizontal force times its vertical distance from zROT. MRES and MDR are only
        ''' added to, never reset, so the caller sets their starting values.
        ''' </summary>
        Shared Function MSE_FootingLoadFxComponentsWithinAndMoment(ByRef r As RT_Line,
                                              ByRef rb As RT_Line,
                                              ByRef DS As DesignSection,
                                              ByRef MyN As Integer,
                                              ByRef FL As List(Of Footing),
                                              ByVal DR_Side As Integer,
                                              ByRef ST As Stage,
                                              ByRef P3 As Project3D_Deep,
                                              ByRef MyW As WallResults,
                                                 ByRef tempUserCode As General_SoilCode, ByRef SoilCase1 As Integer, ByRef UseStandardFactorB As Boolean, ByVal StandardFactor As Double,
                                               ByRef xROT As Double, ByRef zROT As Double, ByRef MRES As Double, ByRef MDR As Double) As Double


            Dim FY As Double
            Dim i As Integer
            If FL.Count = 0 Then
                Return 0

            Else
                i = -1
                For Each aFooting As Footing In FL
                    ' The index rises before the inactive check, so Findex stays equal to the list
                    ' position even when footings are skipped.
                    i += 1
                    Dim MyM As Integer
                    MyM = Min(MyN, aFooting.IsActive.GetUpperBound(0))
                    If Not aFooting.IsActive(MyM) Then Continue For


                    Dim FYT As Double = 0
                    ' XX and xc are zeroed for each footing. A footing that returns early leaves
                    ' XX at 0 and adds nothing to MRES.
                    Dim XX As Double = 0
                    Dim xc As Double = 0


                    FYT = MSE_FootingLoadFxComponentsWithinBase(r,
                                                                rb,
                                                                     DS,
                                                                     MyN,
                                                                     aFooting,
                                                                     DR_Side,
                                                                     ST, P3, MyW, tempUserCode, i, SoilCase1,
                                                                    UseStandardFactorB, StandardFactor, XX, xc)
                    FY += FYT

                    ' Absolute distances are used, so both moments add as positive values
                    ' whichever side of the pivot the load lies on.
                    MRES += XX * Abs(xc - xROT)
                    MDR += FYT * Abs(aFooting.z(MyM) - zROT)

                Next
                Return FY


            End If

        End Function
        ''' <summary>
        ''' Returns the sliding resistance along base line rb. For each segment it takes the smaller
        ''' of two strengths, one from rb's own cohesion and friction and one from rbUp's, and it
        ''' adds friction from point loads QLy at the points. Both candidates use rb's vertical
        ''' stresses sve+qy, and negative stress is clamped to zero, so tension gives no friction.
        ''' </summary>
        Shared Function RT_LineBaseResistance(ByRef rb As RT_Line, rbUp As RT_Line, ByRef MyN As Integer) As Double
            Dim FS, BL, rcEQ As Double
            Dim i As Integer
            ' The point load at the first point uses only rb's frj(0). The loop below handles the
            ' remaining points with the smaller angle of the two lines.
            FS = rb.QLy(0, MyN) * Math.Tan(rb.frj(0))
            For i = 1 To rb.np
                BL = Abs(rb.xp(i) - rb.xp(i - 1))
                rcEQ = BL * 0.5 * (rb.cj(i - 1) + rb.ci(i))
                Dim rcEQUp As Double = BL * 0.5 * (rbUp.cj(i - 1) + rbUp.ci(i))


                ' Segment friction is the horizontal length times the average of tan(angle)*stress
                ' at the two ends. For example, BL=2, tan=0.5 and stress 100 at both ends give
                ' 0.5*2*(50+50)=100. Adding cohesion 5 at both ends gives 10, so the total is 110.
                Dim rQEQ As Double = 0.5 * BL * (Math.Tan(rb.frj(i - 1)) * Max(rb.sve(i - 1, MyN) + rb.qy(i - 1, MyN), 0) + Math.Tan(rb.fri(i)) * Max(rb.sve(i, MyN) + rb.qy(i, MyN), 0))
                Dim rQEQUp As Double = 0.5 * BL * (Math.Tan(rbUp.frj(i - 1)) * Max(rb.sve(i - 1, MyN) + rb.qy(i - 1, MyN), 0) + Math.Tan(rbUp.fri(i)) * Max(rb.sve(i, MyN) + rb.qy(i, MyN), 0))
                ' Taking the smaller total per segment means the weaker of the two interfaces
                ' governs each segment.
                FS += Min(rcEQ + rQEQ, rcEQUp + rQEQUp)
                FS += rb.QLy(i, MyN) * Math.Tan(Min(rb.fri(i), rbUp.fri(i)))
            Next
            Return FS
        End Function

    End Class

End Module
End Namespace
