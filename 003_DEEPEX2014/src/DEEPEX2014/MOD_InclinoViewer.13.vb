' Extends the inclinometer Reading class with table building for display, a set of geometric
' corrections, deep copying, drawing and reordering, and adds the MaxMin_Zone data holder. The
' displacement corrections treat the bottom point as a fixed pivot. For each higher point they
' turn its displacement into an angle over its height above the bottom, shift that angle and
' project it back. They divide by 1000, or by 12 for feet/inch depth units, to bring displacement
' into depth units. Spiral, transpose and AB corrections are handed to external correction objects
' picked by index. CopyTo copies settings and then calls CopyResultsTo for the arrays. Units and
' rounding come from the shared MySite settings.
Imports System
Imports System.Math
Imports System.Drawing.Drawing2D
Imports Elegant.Ui
Imports GeometryLibNet
Imports DeepEx
Imports Clipper2Lib
Imports GMap.NET
Imports Newtonsoft.Json
Imports System.Text.Json
Imports Microsoft.VisualBasic.Logging
Imports Microsoft.Extensions.Logging


Namespace DEEPEX2014
    Partial Module MOD_InclinoViewer

        '====================INCLINOMETER IMPLEMENTATION   =========
        '   15 part of DEEP EX2014


        Partial Public Class Reading


            'additinal properties for the reading

            'new feature

            Public Sub GenerateTable(ByRef s(,) As String, ByRef UseDX As Boolean)
                ' Row 0 holds headers, row 1 holds unit labels, and data starts at row 2, so the
                ' table has Nmax+3 rows. Columns past 9 are addressed through the Type_RotB_Min,
                ' Type_RotB_ABS and Type_Da_Max constants, so these must stay within the
                ' Type_Da_Min - 1 bound.
                Dim Nmax As Integer = Me.Z.GetUpperBound(0)
                ReDim s(Type_Da_Min - 1, Nmax + 2)
                s(0, 0) = "Point"
                s(1, 0) = SiteMasterLangFile.lstr(0)
                s(2, 0) = SiteMasterLangFile.lstr(1)
                s(3, 0) = "Cum. A"
                s(4, 0) = "Cum. B"
                s(5, 0) = "Rot. A"
                s(6, 0) = "Rot. B"
                s(7, 0) = "Chk. A"
                s(8, 0) = "Chk. B"
                s(9, 0) = "A0"
                s(Type_RotB_Min, 0) = "B0"
                s(Type_RotB_ABS, 0) = "Inc. A"
                s(Type_Da_Max, 0) = "Inc. B"

                s(0, 1) = "#"
                s(1, 1) = UnitDescribeString(MySite.UnitsDepth)
                s(2, 1) = UnitDescribeString(MySite.UnitsDepth)
                s(3, 1) = UnitDescribeString(MySite.UnitsDx)
                s(4, 1) = UnitDescribeString(MySite.UnitsDx)
                s(5, 1) = UnitDescribeString(MySite.UnitsDx)
                s(6, 1) = UnitDescribeString(MySite.UnitsDx)
                s(7, 1) = "-"
                s(8, 1) = "-"
                ' The check columns show a unit only when UseDX is set; otherwise their unit cell
                ' stays "-".
                If UseDX = True Then
                    s(7, 1) = UnitDescribeString(MySite.UnitsDx)
                    s(8, 1) = UnitDescribeString(MySite.UnitsDx)

                End If
                s(9, 1) = UnitDescribeString(MySite.UnitsDx)
                s(Type_RotB_Min, 1) = UnitDescribeString(MySite.UnitsDx)
                s(Type_RotB_ABS, 1) = UnitDescribeString(MySite.UnitsDx)
                s(Type_Da_Max, 1) = UnitDescribeString(MySite.UnitsDx)


                ' Displacements are rounded to zz decimals, and the delta and incremental columns
                ' to zz+1. With mm/m units, 12.3456 becomes 12.35 for CumA and 12.346 for Da;
                ' depths always keep 3 decimals.
                Dim i, k As Integer
                Dim zz As Integer = 1
                If MySite.UnitsDx = Defined_Units.Units_mm_m Then zz = 2
                For i = 0 To Nmax
                    k = i + 2
                    ' Point numbers are 1-based while the arrays are 0-based.
                    s(0, k) = i + 1
                    s(1, k) = Math.Round(EL(i), 3)
                    s(2, k) = Math.Round(Z(i), 3)
                    s(3, k) = Math.Round(CumA(i), zz)
                    s(4, k) = Math.Round(CumB(i), zz)
                    s(5, k) = Math.Round(RotA(i), zz)
                    s(6, k) = Math.Round(RotB(i), zz)
                    s(7, k) = Math.Round(Va(i), zz)
                    s(8, k) = Math.Round(Vb(i), zz)
                    s(9, k) = Math.Round(Da(i), zz + 1)
                    s(Type_RotB_Min, k) = Math.Round(Db(i), zz + 1)
                    s(Type_RotB_ABS, k) = Math.Round(IncA(i), zz + 1)
                    s(Type_Da_Max, k) = Math.Round(IncB(i), zz + 1)

                Next i
            End Sub
            ''' <summary>
            ''' Produces the same header, unit and depth layout as GenerateTable, but shows the four
            ''' raw probe strings per point, with blank unit cells.
            ''' </summary>
            Public Sub GenerateRawDataTable(ByRef s(,) As String, ByRef UseDX As Boolean)
                Dim Nmax As Integer = Me.Z.GetUpperBound(0)
                ReDim s(6, Nmax + 2)
                s(0, 0) = "Point"
                s(1, 0) = SiteMasterLangFile.lstr(0)
                s(2, 0) = SiteMasterLangFile.lstr(1)
                s(3, 0) = "A+"
                s(4, 0) = "A-"
                s(5, 0) = "B+"
                s(6, 0) = "B-"

                s(0, 1) = "#"
                s(1, 1) = UnitDescribeString(MySite.UnitsDepth)
                s(2, 1) = UnitDescribeString(MySite.UnitsDepth)
                s(3, 1) = " "
                s(4, 1) = " "
                s(5, 1) = " "
                s(6, 1) = " "

                Dim i, k As Integer
                Dim zz As Integer = 1
                If MySite.UnitsDx = Defined_Units.Units_mm_m Then zz = 2
                For i = 0 To Nmax
                    k = i + 2
                    s(0, k) = i + 1
                    s(1, k) = Math.Round(EL(i), 3)
                    s(2, k) = Math.Round(Z(i), 3)
                    s(3, k) = Me.a1(i)
                    ' Empty raw values are replaced by a single space, so no cell of the grid is
                    ' an empty string.
                    If Me.a1(i) = "" Then s(3, k) = " "
                    s(4, k) = Me.a2(i)
                    If Me.a2(i) = "" Then s(4, k) = " "
                    s(5, k) = Me.b1(i)
                    If Me.b1(i) = "" Then s(5, k) = " "
                    s(6, k) = Me.b2(i)
                    If Me.b2(i) = "" Then s(6, k) = " "

                Next i
            End Sub
            ''' <summary>
            ''' COR is an angle in radians that is subtracted from every point above the bottom;
            ''' D(n) itself is never changed. Example (metric): D(i)=10 mm at 10 m above the bottom
            ''' gives atan(0.01/10)=0.001 rad; with COR=0.0005 the result is 10*tan(0.0005)*1000 ≈ 5
            ''' mm.
            ''' </summary>
            Public Sub ApplyRotationCorrection(ByRef D As Double(), ByRef COR As Double)
                ' Any runtime error jumps to the end, leaving the points already processed
                ' corrected and the rest unchanged.
                On Error GoTo L0


                Dim i As Integer
                Dim IncD, a, b As Double
                Dim n As Integer = D.GetUpperBound(0) 'n is the bottom point on the inclino and the point orientated to

                ' Displacement is stored in thousandths of a depth unit (mm per m) or twelfths
                ' (inches per foot), so dividing by uCorr makes it commensurate with elevation.
                Dim uCorr As Double = 1000
                If MySite.UnitsDepth = Defined_Units.Units_Feet_in Then uCorr = 12
                ' The loop goes upward from the point just above the pivot, and each point uses
                ' only its own height above the bottom, so the order does not affect the result.
                For i = n - 1 To 0 Step -1 'goes from point above group to the top of the rod
                    'at the point the displacement is meaasured incrementally in DX direction
                    IncD = D(i) / uCorr
                    b = EL(i) - EL(n)
                    a = Math.Atan(IncD / b)
                    a = a - COR
                    'reconstruct span and displacement from angle and full depth pivot
                    D(i) = b * Tan(a) * uCorr
                Next i
L0:


            End Sub

            ''' <summary>
            ''' Rotates the whole profile about the bottom point so that the displacement at Depth1
            ''' below the top becomes DXcorrect. Example (metric): with a span of 20 m below the
            ''' reference and a measured 4 mm there, RealAngle is 0.0002 and CorAngle is 0.0005. The
            ''' 0.0003 difference turns that point's 4 mm into 20*tan(0.0005)*1000 ≈ 10 mm.
            ''' </summary>
            Public Sub ApplyBiasShiftCorrectionOnDisplacement(ByRef D As Double(), ByRef DXcorrect As Double, ByRef Depth1 As Double)
                On Error GoTo L0


                Dim i, n As Integer
                Dim ValAtDepth, TotaleDepth, CorAngle, IncD, b, a, RealAngle As Double
                n = D.GetUpperBound(0) 'n is the bottom point on the inclino and the point orientated to
                ' At least two points are needed, because the bottom point is the pivot and is
                ' never moved.
                If n <= 0 Then Exit Sub
                ' When both the target displacement and the depth are zero, no correction is
                ' requested.
                If DXcorrect = 0 And Depth1 = 0 Then Exit Sub

                Dim uCorr As Double = 1000
                If MySite.UnitsDepth = Defined_Units.Units_Feet_in Then uCorr = 12

                'determine total sensor spann part under reference sensor
                'determine reference displacement at elevation of point reference sensor
                ValAtDepth = EL(0) - Depth1
                TotaleDepth = ValAtDepth - EL(n)
                ' The reference elevation must lie above the bottom point; otherwise the angles
                ' below would divide by zero or flip sign.
                If TotaleDepth <= 0 Then Exit Sub
                ' b first receives the displacement found at the reference elevation. If that
                ' lookup fails, the data is left untouched.
                If Find_VALatX(EL, D, ValAtDepth, b, 0) = False Then Exit Sub

                'determine necessary bias shift correction to get the displacement to the top of the reference head
                RealAngle = Atan(b / (TotaleDepth * uCorr))
                'determine the angle that was calculated (top of reference sensor head was calculated as the place where displacent is zero.
                'modifying the angle by the calculated correction angle results in zero displacement at the top of the reference sensor head

                CorAngle = Atan(DXcorrect / (TotaleDepth * uCorr))

                ' b is reused here as the angular shift in radians that is added to every point.
                b = CorAngle - RealAngle

                'on all data points move the topmost point to the same displacemnt as the top of the reference sensor head
                'uses vertical displaced rod length
                'reconstruct angle using a constant depth

                For i = n - 1 To 0 Step -1 'goes from point above group to the top of the rod
                    'at the point the displacement is meaasured incrementally in DX direction
                    IncD = D(i) / uCorr
                    a = EL(i) - EL(n)
                    IncD = Math.Atan(IncD / a)
                    IncD = IncD + b
                    'reconstruct span and displacement from angle and full depth pivot
                    D(i) = a * Tan(IncD) * uCorr
                Next i
L0:


            End Sub
            ''' <summary>
            ''' Runs when either the reading or its inclinometer enables spiral correction. When
            ''' both do, the reading's own index wins because it is assigned last.
            ''' </summary>
            Public Sub ApplySpiralCorrection(ByRef MyI As Inclino, ByRef S() As SpiralCorrection)
                On Error GoTo L0


                If Me.UseSpiral = False And MyI.UseSpiralCorrection = False Then Exit Sub
                If S Is Nothing = True Then Exit Sub
                Dim Nmax As Integer = S.GetUpperBound(0)
                Dim i As Integer
                If MyI.UseSpiralCorrection = True Then i = MyI.SpiralIndex
                If Me.UseSpiral = True Then i = Me.SpiralIndex
                ' An index outside the correction array skips the correction silently.
                If i < 0 Or i > Nmax Then Exit Sub
                S(i).ApplySpiralCorrectionToReading(Me, MyI)
L0:


            End Sub
            ''' <summary>
            ''' Uses the same selection rule as ApplySpiralCorrection: the reading's flag and index
            ''' override the inclinometer's.
            ''' </summary>
            Public Sub ApplyTransposeCorrection(ByRef MyI As Inclino, ByRef S() As TransposeCorrection)

                On Error GoTo L0


                If Me.UseTransposeCorrection = False And MyI.UseTransposeCorrection = False Then Exit Sub
                If S Is Nothing = True Then Exit Sub
                Dim Nmax As Integer = S.GetUpperBound(0)
                Dim i As Integer
                If MyI.UseTransposeCorrection = True Then i = MyI.TransposeIndex
                If Me.UseTransposeCorrection = True Then i = Me.TransposeIndex
                If i < 0 Or i > Nmax Then Exit Sub
                S(i).ApplyToReading(Me)
L0:


            End Sub
            ''' <summary>
            ''' Applies the stored A and B angles to the A0 and B0 profiles only when the reading
            ''' enables it. Readings with fewer than two points are skipped, since the bottom point
            ''' acts as the pivot.
            ''' </summary>
            Public Sub ApplyRotationCorrections()
                'checks if a rotation correctino needs to be applied
                'if yes the rotation correction is applied.  for each graph rotation correction angles are held.
                Dim Nmax As Integer = -1
                If Me.Z Is Nothing = True Then Nmax = -1 Else Nmax = Me.Z.GetUpperBound(0)
                If Nmax <= 0 Then Exit Sub

                If Me.UseRotationCorrections = True Then
                    Dim CorrRotA, CorrRotB As Double
                    CorrRotA = Me.Correct_RotA
                    CorrRotB = Me.Correct_RotB
                    ApplyRotationCorrection(Me.A0, CorrRotA)
                    ApplyRotationCorrection(Me.B0, CorrRotB)
                End If

            End Sub

            ''' <summary>
            ''' Adds constant offsets to every delta value; Db is indexed over Da's range, so both
            ''' must be the same length.
            ''' </summary>
            Public Sub TransposePoints(ByRef DXA As Double, ByRef DXB As Double)
                On Error GoTo L0


                For i As Integer = 0 To Me.Da.GetUpperBound(0)
                    Me.Da(i) += DXA
                    Me.Db(i) += DXB
                Next i

L0:

            End Sub

            ''' <summary>
            ''' Builds a comma-separated tag list in the fixed order SP, Bias, Rot, for example
            ''' "SP,Rot". If no flag is set, MyText is never assigned and Nothing is returned. Only
            ''' the spiral, bias-shift and rotation flags are reported.
            ''' </summary>
            Public Function ReturnAppliedCorrectionString(ByRef MyIN As MOD_InclinoViewer.Inclino) As String

                Dim MyText As String

                If MyIN.UseSpiralCorrection = True Or Me.UseSpiral = True Then
                    MyText = "SP"
                End If
                If Me.UseBiasShiftCorrection = True Then
                    ' An unassigned string compares equal to "" in VB, so the first tag is written
                    ' without a leading comma.
                    If MyText <> "" Then
                        MyText = MyText & ",Bias"
                    Else : MyText = "Bias"
                    End If
                End If
                If Me.UseRotationCorrections = True Then
                    If MyText <> "" Then
                        MyText = MyText & ",Rot"
                    Else : MyText = "Rot"
                    End If
                End If
                Return MyText
            End Function
            ''' <summary>
            ''' Mirrors the inclinometer's report-point setting onto this reading. When enabled, the
            ''' reading gets its own copy of the point table, filled with this reading's values, so
            ''' the shared definition is never written to.
            ''' </summary>
            Public Sub GenerateReadingTablePoints(ByRef MyI As Inclino)
                ' With Resume Next, a failing copy or fill step is skipped and may leave a partly
                ' filled table.
                On Error Resume Next

                Me.DefineReportPoints = MyI.DefineReportPoints

                If MyI.DefineReportPoints = False Then
                    Me.MyReportPoints = Nothing
                    Exit Sub
                End If

                If MyI.MyReportPoints Is Nothing = False Then
                    Me.MyReportPoints = New ReadingPointTable
                    MyI.MyReportPoints.CopyTo(Me.MyReportPoints)
                    Me.MyReportPoints.SetValuesFromReading(Me)
                Else : Me.MyReportPoints = Nothing
                End If

            End Sub
            ''' <summary>
            ''' Ri is ByRef, so when the caller passes Nothing, the caller's variable receives the
            ''' newly created reading.
            ''' </summary>
            Public Sub CopyTo(ByRef Ri As MOD_InclinoViewer.Reading)

                If Ri Is Nothing = True Then Ri = New MOD_InclinoViewer.Reading
                Ri.IncludeReportDescribe = Me.IncludeReportDescribe
                Ri.DescriptionForReport = Me.DescriptionForReport
                Ri.MyNotes = Me.MyNotes
                Ri.Npoints = Me.Npoints
                Ri.isIncluded = Me.isIncluded
                Ri.disregardReading = Me.disregardReading
                Ri.ObtainedFromXML = Me.ObtainedFromXML
                Ri.aDate = Me.aDate
                Ri.aTime = Me.aTime
                Ri.MyDate = Me.MyDate
                Ri.Probe = Me.Probe
                Ri.cOffset = Me.cOffset
                Ri.Mean_A = Me.Mean_A
                Ri.Mean_B = Me.Mean_B
                Ri.Stdv_A = Me.Stdv_A
                Ri.Stdv_B = Me.Stdv_B
                Ri.MyColor = Me.MyColor
                Ri.MyLineWidth = Me.MyLineWidth
                Ri.MyDataFile = Me.MyDataFile
                Ri.MyMarker = Me.MyMarker
                Ri.UseProbeConstant = Me.UseProbeConstant
                Ri.ProbeConstant = Me.ProbeConstant
                Ri.DataBasePointer = Me.DataBasePointer
                Ri.UseRotationCorrections = Me.UseRotationCorrections
                Ri.Correct_RotA = Me.Correct_RotA
                Ri.Correct_RotB = Me.Correct_RotB
                Ri.UseBiasShiftCorrection = Me.UseBiasShiftCorrection
                Ri.UseBiasDisplacements = Me.UseBiasDisplacements
                Ri.BIAS_Acor = Me.BIAS_Acor
                Ri.BIAS_Bcor = Me.BIAS_Bcor
                Ri.BIAS_Adepth = Me.BIAS_Adepth
                Ri.BIAS_Adx = Me.BIAS_Adx
                Ri.BIAS_Bdepth = Me.BIAS_Bdepth
                Ri.BIAS_Bdx = Me.BIAS_Bdx
                Ri.BIAS_UseAdx = Me.BIAS_UseAdx
                Ri.BIAS_UseBdx = Me.BIAS_UseBdx
                Ri.UseSpiral = Me.UseSpiral
                Ri.SpiralIndex = Me.SpiralIndex
                Ri.DefineReportPoints = Me.DefineReportPoints
                Ri.UseTransposeCorrection = Me.UseTransposeCorrection
                Ri.TransposeIndex = Me.TransposeIndex
                Ri.TransposeBase = Me.TransposeBase
                Ri.Transpose_A = Me.Transpose_A
                Ri.Transpose_B = Me.Transpose_B

                Ri.ModifyAB = Me.ModifyAB
                Ri.ModifyABindex = Me.ModifyABindex
                Ri.Sa = Me.Sa
                Ri.Sb = Me.Sb

                Ri.UseDepthCorrection = Me.UseDepthCorrection
                Ri.DepthCorrectionTag = Me.DepthCorrectionTag
                ' The arrays are copied last through CopyResultsTo, after all scalar settings.
                Me.CopyResultsTo(Ri)


            End Sub
            ''' <summary>
            ''' Gives R2 freshly allocated arrays sized to this reading's EL and copies them element
            ''' by element. The two readings therefore never share array storage.
            ''' </summary>
            Public Sub CopyResultsTo(ByRef R2 As Reading)
                'first copy the basis points

                On Error Resume Next

                Dim NM As Integer = Me.EL.GetUpperBound(0)
                ' A reading with no points leaves R2's arrays as they were.
                If NM < 0 Then Exit Sub
                ' ReDim without Preserve discards R2's previous arrays. With Resume Next, an
                ' element missing from a shorter source array stays zero.
                ReDim R2.Z(NM)
                ReDim R2.EL(NM)
                ReDim R2.A0(NM)
                ReDim R2.B0(NM)
                ReDim R2.Va(NM)
                ReDim R2.Vb(NM)
                ReDim R2.Da(NM)
                ReDim R2.Db(NM)
                ReDim R2.CumA(NM)
                ReDim R2.CumB(NM)
                ReDim R2.RotA(NM)
                ReDim R2.RotB(NM)
                ReDim R2.IncA(NM)
                ReDim R2.IncB(NM)

                For i As Integer = 0 To NM
                    R2.Z(i) = Me.Z(i)
                    R2.EL(i) = Me.EL(i)
                    R2.A0(i) = Me.A0(i)
                    R2.B0(i) = Me.B0(i)
                    R2.Va(i) = Me.Va(i)
                    R2.Vb(i) = Me.Vb(i)
                    R2.Da(i) = Me.Da(i)
                    R2.Db(i) = Me.Db(i)
                    R2.CumA(i) = Me.CumA(i)
                    R2.CumB(i) = Me.CumB(i)
                    R2.RotA(i) = Me.RotA(i)
                    R2.RotB(i) = Me.RotB(i)
                    R2.IncA(i) = Me.IncA(i)
                    R2.IncB(i) = Me.IncB(i)
                Next i

            End Sub
            ''' <summary>
            ''' TYP_GRAPH chooses which A-direction series is plotted against elevation: 0 CumA, 1
            ''' RotA, 2 A0, 3 DeltaA, 5 Va, 6 Da, 7 PolarDX, 8 IncA. Any other value draws nothing.
            ''' </summary>
            Public Sub DrawResultToGraphics(ByRef g As Graphics, ByRef TYP_GRAPH As Integer, ByRef MyI As Inclino, ByRef SCLdraw As Double, ByRef Xplot As Double, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyG As GraphSetting, ByRef MyGRS As GraphSetting, ByRef MyDS As DataSeriesSettings, ByVal IsAxis As Boolean)
                On Error GoTo L0


                ' The font and the half-transparent brush are created per call and disposed at L0.
                ' L0 is reached both after a normal draw and after an error.
                Dim MyFont As New Font("Arial", 10)
                Dim Mybrush As New SolidBrush(Color.FromArgb(125, Color.LightGreen))
                ' Unit suffix passed to the drawing routine, with a leading space.
                Dim ext As String = " " + UnitDescribeString(MySite.UnitsDx)
                Select Case TYP_GRAPH
                    Case 0

                        Draw_NewSinglePointGraphInst(g, Me.CumA, Me.EL, 1, MyG, MyDS, SCLdraw, Xplot, Xo,
                                                                                     Yo, True, ext, 0, Mybrush, False, MyGRS, 2, MyFont)

                    Case 1

                        Draw_NewSinglePointGraphInst(g, Me.RotA, Me.EL, 1, MyG, MyDS, SCLdraw, Xplot, Xo,
                                           Yo, True, ext, 0, Mybrush, False, MyGRS, 2, MyFont)

                    Case 3

                        Draw_NewSinglePointGraphInst(g, Me.DeltaA, Me.EL, 1, MyG, MyDS, SCLdraw, Xplot, Xo,
                                                                                   Yo, True, ext, 0, Mybrush, False, MyGRS, 2, MyFont)


                    Case 2

                        Draw_NewSinglePointGraphInst(g, Me.A0, Me.EL, 1, MyG, MyDS, SCLdraw, Xplot, Xo,
                                              Yo, True, ext, 0, Mybrush, False, MyGRS, 2, MyFont)


                    Case 8

                        Draw_NewSinglePointGraphInst(g, Me.IncA, Me.EL, 1, MyG, MyDS, SCLdraw, Xplot, Xo,
                                                                                     Yo, True, ext, 0, Mybrush, False, MyGRS, 2, MyFont)

                    Case 6
                        Draw_NewSinglePointGraphInst(g, Me.Da, Me.EL, 1, MyG, MyDS, SCLdraw, Xplot, Xo,
                                              Yo, True, ext, 0, Mybrush, False, MyGRS, 2, MyFont)

                    Case 5

                        Draw_NewSinglePointGraphInst(g, Me.Va, Me.EL, 1, MyG, MyDS, SCLdraw, Xplot, Xo,
                                                                                       Yo, True, ext, 0, Mybrush, False, MyGRS, 2, MyFont)


                    Case 7
                        Draw_NewSinglePointGraphInst(g, Me.PolarDX, Me.EL, 1, MyG, MyDS, SCLdraw, Xplot, Xo,
                                                                                      Yo, True, ext, 0, Mybrush, False, MyGRS, 2, MyFont)



                End Select


L0:
                If MyFont IsNot Nothing Then MyFont.Dispose()
                If Mybrush IsNot Nothing Then Mybrush.Dispose()


            End Sub
            ''' <summary>
            ''' Unlike spiral and transpose, this correction depends only on the reading's own flag.
            ''' The correction receives the product of the probe constant and the depth step, for
            ''' example 2 × 0.5 = 1.
            ''' </summary>
            Public Sub ApplyModifyABCorrection(ByRef MyI As Inclino, ByRef S() As TransposeCorrection, ByRef Pconstant As Double, ByRef DepthStp As Double)
                On Error GoTo L0


                If Me.ModifyAB = False Then Exit Sub
                If S Is Nothing = True Then Exit Sub
                Dim Nmax As Integer = S.GetUpperBound(0)
                Dim i As Integer
                If Me.ModifyAB = True Then i = Me.ModifyABindex

                If i < 0 Or i > Nmax Then Exit Sub
                S(i).ApplyToReadingAlphaBeta(Me, Pconstant * DepthStp)


L0:


            End Sub

            ''' <summary>
            ''' Compares elevations rounded to 3 decimals, so 12.0004 matches a stored 12.000.
            ''' Returns -1 when MyEL lies above the top point EL(0) or when no point matches, and
            ''' otherwise the first matching index.
            ''' </summary>
            Public Function Find_exactIpoint_At_EL(ByRef MyEL As Double) As Integer
                Dim index As Integer = -1
                If Math.Round(MyEL, 3) > Math.Round(Me.EL(0), 3) Then
                Else
                    For Io As Integer = 0 To Me.EL.GetUpperBound(0)
                        If Math.Round(MyEL, 3) = Math.Round(Me.EL(Io), 3) Then
                            index = Io
                            Exit For
                        End If
                    Next
                End If


                Return index
            End Function

            ''' <summary>
            ''' Flips the order of the six measured arrays so the first point becomes the last.
            ''' Derived arrays such as CumA, Da or IncA are not reversed and no longer line up with
            ''' EL until they are recomputed. The function returns no value.
            ''' </summary>
            Public Function ReverseOrder()
                Dim n As Integer = Me.Z.GetUpperBound(0)
                Dim ZZ(n) As Double
                Dim EEl(n) As Double
                Dim AA0(n) As Double
                Dim BB0(n) As Double
                Dim VVa(n) As Double
                Dim VVb(n) As Double
                ' The snapshots are needed because the originals are overwritten in place inside
                ' the loop.
                Array_Copy(Me.Z, ZZ, -1)
                Array_Copy(Me.EL, EEl, -1)
                Array_Copy(Me.A0, AA0, -1)
                Array_Copy(Me.B0, BB0, -1)
                Array_Copy(Me.Va, VVa, -1)
                Array_Copy(Me.Vb, VVb, -1)
                For i As Integer = 0 To n
                    Me.Z(i) = ZZ(n - i)
                    Me.EL(i) = EEl(n - i)
                    Me.A0(i) = AA0(n - i)
                    Me.B0(i) = BB0(n - i)
                    Me.Va(i) = VVa(n - i)
                    Me.Vb(i) = VVb(n - i)
                Next

            End Function

            'for use when calculating incremental displacement
            Public Sub ProcessIncrementalDisplacements(ByVal OptRefFromTop As Boolean)
                ' Both CumA and CumB must have at least two points; CumB is assumed to be as long
                ' as CumA.
                Dim i As Integer
                If Me.CumA.GetUpperBound(0) <= 0 Then Exit Sub

                ' ReDim zeroes the increments, so the end point with no neighbour keeps 0.
                ReDim Me.IncA(Me.CumA.GetUpperBound(0))
                ReDim Me.IncB(Me.CumA.GetUpperBound(0))

                ' With the bottom as reference, each increment is the difference to the point
                ' below. CumA {5,3,1} gives {2,2,0}, while the top reference gives {0,-2,-2}.
                If OptRefFromTop = False Then

                    For i = Me.CumA.GetUpperBound(0) - 1 To 0 Step -1
                        Me.IncA(i) = Me.CumA(i) - Me.CumA(i + 1)
                        Me.IncB(i) = Me.CumB(i) - Me.CumB(i + 1)
                    Next
                Else
                    For i = 1 To Me.CumA.GetUpperBound(0)
                        Me.IncA(i) = Me.CumA(i) - Me.CumA(i - 1)
                        Me.IncB(i) = Me.CumB(i) - Me.CumB(i - 1)
                    Next

                End If

            End Sub

        End Class

        Partial Public Class MaxMin_Zone
            ''' <summary>
            ''' Flags start as included and not loaded from XML.
            ''' </summary>
            Public IncludeAll As Boolean = True
            Public IncludeAllReadings As Boolean = True
            Public ObtainedFromXML As Boolean = False
            ''' <summary>
            ''' Depth bounds of the zone; the fields below hold the maximum, minimum and absolute
            ''' extreme per quantity.
            ''' </summary>
            Public Ztop As Double
            Public Zbot As Double
            Public CumA_Max As Double
            Public CumA_Min As Double
            Public CumA_ABS As Double
            Public RotA_Max As Double
            Public RotA_Min As Double
            Public RotA_ABS As Double
            Public CumB_Max As Double
            Public CumB_Min As Double
            Public CumB_ABS As Double
            Public RotB_Max As Double
            Public RotB_Min As Double
            Public RotB_ABS As Double
            Public Da_Max As Double
            Public Da_Min As Double
            Public Da_ABS As Double
            Public Db_Max As Double
            Public Db_Min As Double
            Public Db_ABS As Double
            '################# ADDITIONELE INFO   getoont op inclinometer overzicht
            Public Xpos As Double
            ''' <summary>
            ''' Position, polar and rate values shown alongside the zone summary.
            ''' </summary>
            Public Ypos As Double
            Public PolarCritZ As Double
            Public PolarMax As Double
            Public PolarTheta As Double
            Public Depth As Double
            Public Rate_CumA As Double
            Public Rate_CumB As Double
            Public Rate_RotA As Double
            Public Rate_RotB As Double
            Public Rate_X As Double
            Public Rate_Y As Double
            Public Rate_Polar As Double

            'tabular data for graphs
            Public MyGraphs() As TimeGraph
            ''' <summary>
            ''' Separate time-graph sets are kept for plain values, rates and user-defined graphs,
            ''' plus one polar graph.
            ''' </summary>
            Public MyRateGraphs() As TimeGraph
            Public MyUserGraphs() As TimeGraph
            Public MyPolar As PolarGraph

        End Class

    End Module
End Namespace
