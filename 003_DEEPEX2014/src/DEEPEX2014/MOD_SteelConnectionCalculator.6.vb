Imports System.Data.SqlClient
Imports System.Math
Imports MathNet.Numerics.Statistics
Namespace DEEPEX2014
Partial Module MOD_SteelConnectionCalculator
    Partial Public Class SteelConnectionCalculator

        '################################################################################
        '####################### ASD ####################################################
        '################################################################################
        Sub AutoDesignDiagStiffenerASD(ByRef C As SteelConnection, ByVal Preq As Double, ByRef RES As SteelConnectionResults)        'IN SKEWED CASES.... 
            Dim dum As Double, dbLength As Double
            Dim Tstiff As Double, Hstiff As Double, WstDiag As Double
            Dim WeldSize As Double
            Dim FY As Double = C.Beam.Fy
            Dim stTopDiag As Double = 1 'auto dsgn mode
            ' The flag is cleared first, so a zero or negative Preq leaves no diagonal stiffeners
            ' and adds no warning.
            C.UseDiagonalStiffeners = False
            If Preq > 0.0 Then
                'SELECT SIZES
                Try
                    ' Diagonal length of the panel from EffectiveDb and the clear web depth D -
                    ' 2tf. If the call throws, dbLength stays 0 and the stiffener width written
                    ' below is 0.
                    dbLength = (EffectiveDb(C, RES) ^ 2 + (C.Beam.D - 2 * C.Beam.tf) ^ 2) ^ 0.5
                Catch ex As Exception

                End Try
                C.UseDiagonalStiffeners = True
                ' Required area at 0.6 Fy. Example: Preq = 54, Fy = 36 gives 54 / 21.6 = 2.5 in^2.
                RES.StiffStageSummary.AstMin = Preq / (0.6 * FY)
                Hstiff = C.Stiffener.Height
                If Not RES.UseStiffeners Then Hstiff = (C.Beam.bf - C.Beam.tw) / 2

                ' The area is shared by two plates of height Hstiff; with H = 4 in, t = 2.5 / 8 =
                ' 0.3125 in.
                Tstiff = RES.StiffStageSummary.AstMin / (2 * Hstiff)

                Dim rr As Double

                rr = (Hstiff / Tstiff)
                ' Width-to-thickness limit 95 / sqrt(Fy); Fy = 36 gives 15.83. When H/t exceeds
                ' it, t is raised to H / limit, here 4 / 15.83 = 0.253 in.
                dum = (95 / (FY ^ 0.5))

                If rr > dum Then
                    Tstiff = Hstiff / dum
                End If

                ' Rounds t up to the next 1/8 in between 1/8 and 2 in, so 0.3125 becomes 0.375. A
                ' value above 2 in is left unrounded.
                For k = 1 To 16
                    dum = k / 8.0
                    If dum >= Tstiff Then
                        Tstiff = dum : Exit For
                    End If
                Next

                'main plate
                WstDiag = dbLength

                'COMPUTE WELD SIZE
                WeldSize = Preq / (RES.WeldStrength.faWelds * WstDiag * 4)
                ' Rounds the weld up to the next 1/16 in between 3/16 and 3/4 in. The size above
                ' assumes four weld lines of length W; a required size above 3/4 in is left
                ' unrounded.
                For k = 3 To 12
                    dum = k / 16.0
                    If dum >= WeldSize Then
                        WeldSize = dum : Exit For
                    End If
                Next
                C.DiagStiffener.Width = WstDiag
                C.DiagStiffener.T = Tstiff
                C.DiagStiffener.Weld = WeldSize
                ' Provided area uses the rounded thickness: 4 x 0.375 x 2 = 3.0 in^2 against 2.5
                ' required.
                Dim ppArea As Double = Hstiff * Tstiff * 2
                Dim txt As String = ("DIAGONAL STIFFENERS FOR PANEL WEB SHEAR ARE REQUIRED. " & "AUTODESIGN MODE. Min Req. Area= " & CStr(Math.Round(RES.StiffStageSummary.AstMin, 3)) & " in^2." & ControlChars.NewLine)
                txt = txt & "Diagonal Stiffener Dimensions, W= " & CStr(Math.Round(WstDiag, 3)) & " in, " &
                    "H= " & CStr(Math.Round(Hstiff, 3)) & " in, " &
                    "Tst= " & CStr(Math.Round(Tstiff, 3)) & " in, " &
                    "Weld Size=" & CStr(Math.Round(WeldSize, 3)) & " in."
                txt = txt & " Provided Diag. Stiff Area= " & CStr(Math.Round(ppArea, 2)) & " in^2."
                RES.TextWarnings.Add(txt)
            End If
        End Sub
        ''' <summary>
        ''' Routes base plate design by Connection (1 welded, 2 and 3 the two bolted routines) and
        ''' DesignMode (1 auto design, 2 check a given design).
        ''' </summary>
        Sub ASDEndPlateDesign(ByRef C As SteelConnection, ByRef RES As SteelConnectionResults, ByRef MyL As BeamLoad)
            'ASSUME 'LOOKS PERSONNEL CONNECTING TO A STEEL BEAM (BEARING UPON END PLATE AND TRANSFERRING LOAD INTO BEAM WEB)
            Dim Mxx As Double, Myy As Double
            ' Dimensions are projected by 1/cos of the skew angle; the Use flag multiplies the
            ' angle, so 0 drops the skew. Example: D = 12 in at 30 deg gives 13.86 in.
            Dim strutD As Double = C.Strut.D / Cos(C.UseStrutAngleAA * C.StrutAngleAA * PI / 180)
            Dim strutTf As Double = C.Strut.tf / Cos(C.UseStrutAngleAA * C.StrutAngleAA * PI / 180)
            Dim strutBf As Double = C.Strut.bf / Cos(C.UseStrutAngleBB * C.StrutAngleBB * PI / 180)
            Dim strutTw As Double = C.Strut.tw / Cos(C.UseStrutAngleBB * C.StrutAngleBB * PI / 180)
            'EXAMINE FIRST WHAT IS THE CASE (E.G. IS EITHER THE WEB OR THE FLANGE OF THES TRUCTURAL MEMBER PARALLEL WITH THE BEAM WEB WHICH IS USED FOR THE END CONNECTION.
            If C.BasePlateExists Then
                RES.TextWarnings.Add("NOTE: Base Plate Connection Calculated with ASD Requirements.")
                ' Only alignments 1 and 2 are handled; any other value adds the note above and
                ' designs nothing.
                If C.StrutAlignment = 1 Or C.StrutAlignment = 2 Then 'WE ARE CONSIDERING THE GENERAL ASYMMETRIC CASE HERE, SO IT DOESNT MATTER BETWEEN THE STRONG AND WEAK AXES FOR THE STRUT
                    'BEARING VERTICALS
                    Select Case C.StrutAlignment
                        Case 1
                            Mxx = MyL.Mx
                            Myy = MyL.Myy
                        ' Alignment 2 swaps the moments so the plate routines always receive the
                        ' moment about the axis perpendicular to the beam web as Mxx.
                        Case 2
                            Mxx = MyL.Myy
                            Myy = MyL.Mx
                    End Select
                    'WELDED END PLATE
                    If C.BasePlate.Connection = 1 Then 'end plate connection
                        Select Case C.BasePlate.DesignMode
                            Case 1 'auto design mode
                                AutoDesignWeldedEndPlateASD(C, Mxx, Myy, MyL.Vy, MyL.Vx, MyL.P, C.BasePlate.W, C.BasePlate.B, RES)
                            Case 2 'checking a given design
                                CheckEndPlateWeldASD(C, Mxx, Myy, MyL.Vy, MyL.Vx, MyL.P, C.BasePlate.W, C.BasePlate.B, C.BasePlate.T, C.BasePlate.WeldSize, RES)
                        End Select
                    End If
                    'BOLTED END PLATE CONNECTION
                    If C.BasePlate.Connection = 2 And C.StrutAlignment = 1 Then
                        Select Case C.BasePlate.DesignMode
                            Case 1
                                AutoDesign4TensionBasePlateBoltsASD(C, C.BasePlate.BoltType, C.BasePlate.BoltOffsetYY, C.BasePlate.BoltOffsetXX, C.BasePlate.W, C.BasePlate.B, C.BasePlate.Fy, C.Beam.bf, strutD, strutTf, strutBf, strutTw, C.tWelds, Mxx, Myy, MyL.Vx, MyL.Vy, MyL.P, RES)
                            Case 2
                                Check4TensionBasePlateBoltsASD(C, C.BasePlate.BoltD, C.BasePlate.BoltType, C.BasePlate.BoltOffsetYY, C.BasePlate.BoltOffsetXX, C.BasePlate.W, C.BasePlate.B, C.BasePlate.T, C.BasePlate.Fy, C.Beam.bf, strutD, strutTf, strutBf, strutTw, C.tWelds, Mxx, Myy, MyL.Vx, MyL.Vy, MyL.P, RES)
                        End Select
                    End If
                    If C.BasePlate.Connection = 3 And C.StrutAlignment = 1 Then
                        Select Case C.BasePlate.DesignMode
                            Case 1
                                AutoDesign8TensionBasePlateBoltsASD(C, C.BasePlate.BoltType, C.BasePlate.BoltOffsetYY, C.BasePlate.BoltOffsetXX, C.BasePlate.W, C.BasePlate.B, C.BasePlate.Fy, C.Beam.bf, strutD, strutTf, strutBf, strutTw, C.tWelds, Mxx, Myy, MyL.Vx, MyL.Vy, MyL.P, RES)
                            Case 2
                                Check8TensionBasePlateBoltsASD(C, C.BasePlate.BoltD, C.BasePlate.BoltType, C.BasePlate.BoltOffsetYY, C.BasePlate.BoltOffsetXX, C.BasePlate.W, C.BasePlate.B, C.BasePlate.T, C.BasePlate.Fy, C.Beam.bf, strutD, strutTf, strutBf, strutTw, C.tWelds, Mxx, Myy, MyL.Vx, MyL.Vy, MyL.P, RES)
                        End Select
                    End If
                End If
            End If
        End Sub
        Sub LRFDEndPlateDesign(ByRef C As SteelConnection, ByRef RES As SteelConnectionResults, ByRef MyL As BeamLoad, ByRef IsASD As Boolean)
            'ASSUME 'LOOKS PERSONNEL CONNECTING TO A STEEL BEAM (BEARING UPON END PLATE AND TRANSFERRING LOAD INTO BEAM WEB)
            Dim Mxx As Double, Myy As Double
            Dim strutD As Double = C.Strut.D / Cos(C.UseStrutAngleAA * C.StrutAngleAA * PI / 180)
            Dim strutTf As Double = C.Strut.tf / Cos(C.UseStrutAngleAA * C.StrutAngleAA * PI / 180)
            Dim strutBf As Double = C.Strut.bf / Cos(C.UseStrutAngleBB * C.StrutAngleBB * PI / 180)
            Dim strutTw As Double = C.Strut.tw / Cos(C.UseStrutAngleBB * C.StrutAngleBB * PI / 180)
            'EXAMINE FIRST WHAT IS THE CASE (E.G. IS EITHER THE WEB OR THE FLANGE OF THES TRUCTURAL MEMBER PARALLEL WITH THE BEAM WEB WHICH IS USED FOR THE END CONNECTION.
            If C.BasePlateExists Then
                RES.TextWarnings.Add("NOTE: Base Plate Connection Calculated with LRFD Requirements.")
                If C.StrutAlignment = 1 Or C.StrutAlignment = 2 Then 'WE ARE CONSIDERING THE GENERAL ASYMMETRIC CASE HERE, SO IT DOESNT MATTER BETWEEN THE STRONG AND WEAK AXES FOR THE STRUT
                    'BEARING VERTICALS
                    Select Case C.StrutAlignment
                        Case 1
                            Mxx = MyL.Mx
                            Myy = MyL.Myy
                        Case 2
                            Mxx = MyL.Myy
                            Myy = MyL.Mx
                    End Select
                    'WELDED END PLATE
                    If C.BasePlate.Connection = 1 Then 'end plate connection
                        Select Case C.BasePlate.DesignMode
                            Case 1 'auto design mode
                                AutoDesignWeldedEndPlateLRFD(C, Mxx, Myy, MyL.Vy, MyL.Vx, MyL.P, C.BasePlate.W, C.BasePlate.B, RES, IsASD)
                            Case 2 'checking a given design
                                ' Check mode passes IsASD, so a given design is checked with the
                                ' same factors as auto design.
                                CheckEndPlateWeldLRFD(C, Mxx, Myy, MyL.Vy, MyL.Vx, MyL.P, C.BasePlate.W, C.BasePlate.B, C.BasePlate.T, C.BasePlate.WeldSize, RES, IsASD)
                        End Select
                    End If
                    'BOLTED END PLATE CONNECTION
                    If C.BasePlate.Connection = 2 And C.StrutAlignment = 1 Then
                        Select Case C.BasePlate.DesignMode
                            Case 1
                                ' The LRFD bolt routines also take the strut yield stress, which
                                ' the ASD versions do not.
                                AutoDesign4TensionBasePlateBoltsLRFD(C, C.BasePlate.BoltType, C.BasePlate.BoltOffsetYY, C.BasePlate.BoltOffsetXX, C.BasePlate.W, C.BasePlate.B, C.BasePlate.Fy, C.Beam.bf, strutD, strutTf, strutBf, strutTw, C.tWelds, Mxx, Myy, MyL.Vx, MyL.Vy, MyL.P, C.Strut.Fy, RES)
                            Case 2
                                Check4TensionBasePlateBoltsLRFD(C, C.BasePlate.BoltD, C.BasePlate.BoltType, C.BasePlate.BoltOffsetYY, C.BasePlate.BoltOffsetXX, C.BasePlate.W, C.BasePlate.B, C.BasePlate.T, C.BasePlate.Fy, C.Beam.bf, strutD, strutTf, strutBf, strutTw, C.tWelds, Mxx, Myy, MyL.Vx, MyL.Vy, MyL.P, C.Strut.Fy, RES)
                        End Select
                    End If
                    If C.BasePlate.Connection = 3 And C.StrutAlignment = 1 Then
                        Select Case C.BasePlate.DesignMode
                            Case 1
                                AutoDesign8TensionBasePlateBoltsLRFD(C, C.BasePlate.BoltType, C.BasePlate.BoltOffsetYY, C.BasePlate.BoltOffsetXX, C.BasePlate.W, C.BasePlate.B, C.BasePlate.Fy, C.Beam.bf, strutD, strutTf, strutBf, strutTw, C.tWelds, Mxx, Myy, MyL.Vx, MyL.Vy, MyL.P, C.Strut.Fy, RES)
                            Case 2
                                Check8TensionBasePlateBoltsLRFD(C, C.BasePlate.BoltD, C.BasePlate.BoltType, C.BasePlate.BoltOffsetYY, C.BasePlate.BoltOffsetXX, C.BasePlate.W, C.BasePlate.B, C.BasePlate.T, C.BasePlate.Fy, C.Beam.bf, strutD, strutTf, strutBf, strutTw, C.tWelds, Mxx, Myy, MyL.Vx, MyL.Vy, MyL.P, C.Strut.Fy, RES)
                        End Select
                    End If
                End If
            End If
        End Sub
        ''' <summary>
        ''' Searches weld size first, then plate thickness, leaving the result in C.BasePlate and
        ''' one summary in RES.TextWarnings. The checks use C.BasePlate.W and B after
        ''' EndPlateSizeLimits may enlarge them.
        ''' </summary>
        Sub AutoDesignWeldedEndPlateASD(ByRef C As SteelConnection, ByVal MyMxx As Double, ByVal MyMyy As Double, ByVal MyVyy As Double, ByVal MyVxx As Double, ByVal MyP As Double, ByVal MyW As Double, ByVal MyB As Double, ByRef RES As SteelConnectionResults)
            Dim Tweld As Double, Tplate As Double
            Dim tt As String = ""
            Dim t1 As String
            Dim t2 As String

            'COMPUTE MAX AND MIN PLATE SIZES
            EndPlateSizeLimits(C)
            MyW = C.BasePlate.W
            MyB = C.BasePlate.B

            'CYCLE THROUGH VARIOUS WELD SIZES UNTIL THE END PLATE WELD SIZE PASSES THE DESIGN.
            'THEN CYCLE THROUGH VARIOUS END PLATE THICKNESSES UNTIL ONE OF THEM PASSES.

            Tplate = 0.5 'BASE THICKNESS INCREMENT FOR THE ENDPLATE THICKNESS.
            ' Trial welds step by 5/8 in from 3/16 in: 0.1875, 0.8125, 1.4375 up to 5.8125 in. The
            ' plate is kept at least 1/16 in thicker than the weld, so k=0 leaves it at 0.5 in and
            ' k=1 lifts it to 0.875 in.
            For k = 0 To 9
                Tweld = (3 / 16.0) + (5 / 8.0) * k
                If Tplate < Tweld + 1 / 16.0 Then
                    Tplate = Tweld + 1 / 16.0
                End If
                ' Each trial call adds its own weld and plate notes to RES.TextWarnings and
                ' overwrites RES.BasePlateRes, so the report lists every trial and the stored
                ' stresses belong to the last one.
                CheckEndPlateWeldASD(C, MyMxx, MyMyy, MyVyy, MyVxx, MyP, MyW, MyB, Tplate, Tweld, RES)
                If C.BasePlate.WeldsOK Then
                    C.BasePlate.WeldSize = Tweld
                    t1 = "NOTE: AutoDesign End Plate Welds Adequate. Current End Plate Weld Size=" & CStr(Math.Round(C.BasePlate.WeldSize, 3)) & " in."
                    t1 = t1 & ControlChars.NewLine
                    ' Setting k past the upper bound ends the loop after this pass, so the first
                    ' passing weld size is kept and larger sizes are never tried.
                    k = 10
                Else
                    t1 = "WARNING: AutoDesign End Plate Welds Not Successful. Current End Plate Weld Size=" & CStr(Math.Round(C.BasePlate.WeldSize, 3)) & " in."
                    t1 = t1 & ControlChars.NewLine
                    t2 = "WARNING: AutoDesign End Plate Design Failed because Plate Welds Are Not Adequate."
                    t2 = t2 & ControlChars.NewLine
                End If
            Next

            ' Runs only when some weld size passed; otherwise T keeps whatever value it had on
            ' entry.
            If C.BasePlate.WeldsOK Then
                ' The thickness search adds 1/16 in before each check, so the first thickness
                ' tried is Tplate + 1/16 in and the last is Tplate + 31/16 in; if none passes, T
                ' is left at that last value.
                C.BasePlate.T = Tplate 'STORE BASE VALUE
                'BASE PLATE WELDS ARE OK, FIND END PLATE THICKNESS
                For k = 0 To 30
                    C.BasePlate.T = C.BasePlate.T + (1 / 16.0)
                    CheckEndPlateWeldASD(C, MyMxx, MyMyy, MyVyy, MyVxx, MyP, MyW, MyB, C.BasePlate.T, C.BasePlate.WeldSize, RES)
                    If C.BasePlate.OK Then
                        t2 = "WARNING: AutoDesign End Plate Thickness Adequate. Current End Plate Thickness=" & CStr(Math.Round(C.BasePlate.T, 3)) & " in."
                        k = 31
                    Else
                        t2 = "WARNING: AutoDesign End Plate Thickness Not Successful. Current End Plate Thickness=" & CStr(Math.Round(C.BasePlate.T, 3)) & " in."
                    End If
                Next
            End If
            tt = tt + t1 + t2
            tt = tt & "NOTE: End Plate Size: W=" & CStr(Math.Round(C.BasePlate.W, 2)) & " in x B= " & CStr(Math.Round(C.BasePlate.B, 2)) & " in x T= " & CStr(Math.Round(C.BasePlate.T, 4)) & " in."
            RES.TextWarnings.Add(tt)
        End Sub
        Sub AutoDesignWeldedEndPlateLRFD(ByRef C As SteelConnection, ByVal MyMxx As Double, ByVal MyMyy As Double, ByVal MyVyy As Double, ByVal MyVxx As Double, ByVal MyP As Double, ByVal MyW As Double, ByVal MyB As Double, ByRef RES As SteelConnectionResults, ByRef IsASD As Boolean)
            Dim Tweld As Double, Tplate As Double
            Dim tt As String = ""
            Dim t1a As String = ""
            Dim t2 As String = ""

            'COMPUTE MAX AND MIN PLATE SIZES
            EndPlateSizeLimits(C)
            MyW = C.BasePlate.W
            MyB = C.BasePlate.B

            'CYCLE THROUGH VARIOUS WELD SIZES UNTIL THE END PLATE WELD SIZE PASSES THE DESIGN.
            'THEN CYCLE THROUGH VARIOUS END PLATE THICKNESSES UNTIL ONE OF THEM PASSES.

            Tplate = (1 / 2.0) 'BASE THICKNESS INCREMENT FOR THE ENDPLATE THICKNESS.
            For k = 0 To 9
                Tweld = (3 / 16.0) + (5 / 8.0) * k
                If Tplate < Tweld + 1 / 16.0 Then
                    Tplate = Tweld + 1 / 16.0
                End If
                ' IsASD passed here decides whether the check uses ASD factors in place of LRFD
                ' ones.
                CheckEndPlateWeldLRFD(C, MyMxx, MyMyy, MyVyy, MyVxx, MyP, MyW, MyB, Tplate, Tweld, RES, IsASD)
                If C.BasePlate.WeldsOK Then
                    C.BasePlate.WeldSize = Tweld
                    t1a = "NOTE: AutoDesign End Plate Welds Adequate. Current End Plate Weld Size=" & CStr(Math.Round(C.BasePlate.WeldSize, 3)) & " in."
                    k = 10
                Else
                    t1a = "WARNING: AutoDesign End Plate Welds Not Successful. Current End Plate Weld Size=" & CStr(Math.Round(C.BasePlate.WeldSize, 3)) & " in."
                    t2 = "WARNING: AutoDesign End Plate Design Failed because Plate Welds Are Not Adequate."
                End If
            Next

            If C.BasePlate.WeldsOK Then
                C.BasePlate.T = Tplate 'STORE BASE VALUE
                'BASE PLATE WELDS ARE OK, FIND END PLATE THICKNESS
                For k = 0 To 30
                    C.BasePlate.T = C.BasePlate.T + (1 / 16.0)
                    CheckEndPlateWeldLRFD(C, MyMxx, MyMyy, MyVyy, MyVxx, MyP, MyW, MyB, C.BasePlate.T, C.BasePlate.WeldSize, RES, IsASD)
                    If C.BasePlate.OK Then
                        t2 = "WARNING: AutoDesign End Plate Thickness Adequate. Current End Plate Thickness=" & CStr(Math.Round(C.BasePlate.T, 3)) & " in."
                        k = 31
                    Else
                        t2 = "WARNING: AutoDesign End Plate Thickness Not Successful. Current End Plate Thickness=" & CStr(Math.Round(C.BasePlate.T, 3)) & " in." & ControlChars.NewLine
                    End If
                Next
            End If
            tt = tt + t1a + t2
            tt = tt & "NOTE: End Plate Size: W=" & CStr(Math.Round(C.BasePlate.W, 2)) & " in x B= " & CStr(Math.Round(C.BasePlate.B, 2)) & " in x T= " & CStr(Math.Round(C.BasePlate.T, 4)) & " in."
            RES.TextWarnings.Add(tt)
        End Sub
        ''' <summary>
        ''' Enlarges W and B to clear the projected strut by 2 in; it never reduces them.
        ''' </summary>
        Sub EndPlateSizeLimits(ByRef C As SteelConnection)
            'COMPUTES MAX AND MIN ALLOWABLE END PLATE DIMENSIONS, FOR A GIVEN GEOMETRY.
            Dim maxPlateB As Double, maxPlateW As Double  'MAX PLATE W BASED ON STRUT DIMENSIONS.
            ' strutD takes the flange width and strutBf the depth here; for Tee and WT shapes both
            ' become the depth.
            Dim strutD As Double = C.Strut.bf
            Dim strutBf As Double = C.Strut.D
            Select Case C.Strut.Type
                Case SteelShape.Tee, SteelShape.WT
                    strutD = strutBf
            End Select
            Select Case C.StrutAlignment
                ' Alignment 1 maps depth to W and flange to B; alignment 2 reverses it. Any other
                ' value leaves both limits at 0, so the minimum plate becomes 2 in.
                Case 1  'MOMENT ABOUT XX AXIS (ROD/WT PERPENDICULAR TO BEAM WEB) @ -90 deg, @ +!80 deg
                    maxPlateW = strutBf / Cos(C.UseStrutAngleAA * C.StrutAngleAA * PI / 180)
                    maxPlateB = strutD / Cos(C.UseStrutAngleBB * C.StrutAngleBB * PI / 180)
                Case 2 'STRENGTH OR WEAK AXIS FLEXURE. FOR (-90 deg or +180 deg)
                    maxPlateW = strutD / Cos(C.UseStrutAngleBB * C.StrutAngleBB * PI / 180)
                    maxPlateB = strutBf / Cos(C.UseStrutAngleAA * C.StrutAngleAA * PI / 180)
            End Select
            'MINIMUM PLATE DIMENSIONS TO ACCOMODATE BOLT CLEARANCE
            If C.BasePlate.W < maxPlateW + 2 Then C.BasePlate.W = maxPlateW + 2
            If C.BasePlate.B < maxPlateB + 2 Then C.BasePlate.B = maxPlateB + 2
            C.BasePlate.W = Math.Round(C.BasePlate.W, 2)
            C.BasePlate.B = Math.Round(C.BasePlate.B, 2)
        End Sub
        ''' <summary>
        ''' Checks a given weld size and plate thickness, sets WeldsOK and OK and adds notes; it
        ''' never changes the sizes.
        ''' </summary>
        Sub CheckEndPlateWeldASD(ByRef C As SteelConnection, ByVal MyMxx As Double, ByVal MyMyy As Double, ByVal MyVyy As Double, ByVal MyVxx As Double, ByVal MyP As Double, ByVal MyW As Double, ByVal MyB As Double, ByVal MyT As Double, ByVal MyTweld As Double, ByRef RES As SteelConnectionResults)
            'CHECK EITHER:
            '   A GIVEN END PLATE THICKNESS MYT + WELDING, OR
            '   A GIVEN WELD THICKNESS MYTWELD and compute required End Plate Thickness
            C.BasePlate.OK = True
            ' Beam flange width, used by the weld property routines as the limit on plate width B.
            Dim Tf As Double = C.Beam.bf 'flange thickness to be considered in stress computation. This is just one flange.
            Dim Tfw As Double
            Dim Mb As Double
            Dim sxx As Double, Syy As Double
            'CHECK THE WELDS FIRST
            Dim Mb_Weld As Double, Mb_Plate As Double, fv1 As Double
            Dim FAllowable_Welds As Double, FAllowable_Baseplate As Double
            Dim fb, fv_Weld, fb_Weld, StressWeld As Double
            Dim fb_Plate As Double

            Dim myWW As Double = MyB
            ' With several beams the limit covers all flanges and the clear gaps come off B,
            ' which goes into Sxx. Example: 3 beams with 2 in gaps reduce B by 4 in.
            If C.UseMultipleBeams Then
                Tf = C.Beam.bf * C.nBeams
                myWW = myWW - (C.nBeams - 1) * C.ClearBetweenBeams
            End If

            'BUT THESE ARE ASD DESIGN STRESS ALTHOUGH NFC 2005 DIDNT SPECIFY THAT. FURTHERMORE, IT IS NOT SURE IF THE STRENGTH OF BASE METALL NEEDS TO BE CHECKED FOR THE WELDS TOO.
            'WE ARE NOT CHECKING THE BASE METAL FOR WELDS, BUT WE ARE CHECKING IT FOR THE PLATE BENDING STRESSES COMND FROM WD PRESSURES.
            Select Case C.WeldDesignation
                Case 0
                    ' Fixed allowable weld stress for designation 0 or 1 only. Any other value
                    ' leaves 0, the caps below keep it at 0, and every weld is then reported
                    ' inadequate.
                    FAllowable_Welds = 14.848
                Case 1
                    FAllowable_Welds = 16.96914285714286
            End Select
            ' Capped at 0.4 Fy of plate and beam; Fy = 36 gives 14.4 ksi, which governs over
            ' 14.848.
            FAllowable_Welds = Min(FAllowable_Welds, 0.4 * C.BasePlate.Fy)
            FAllowable_Welds = Min(FAllowable_Welds, 0.4 * C.Beam.Fy) 'Only ASD case

            'CHECK THE WELDS

            'SECTION MODULUS OF WELDS ABOUT XX AXIS, PERPENDICULAR TO BEAM WEB
            Sxx = SxxWeldsEndPlate(MyW, myWW, Tf, MyTweld)

            'SECTION MODULUs OF WELDS ABOUT YY AXIS, PARALLEL TO BEAM WEB
            Syy = SyyWeldsEndPlate(MyW, MyB, Tf, MyTweld)

            'comput the bending stress in the welds
            fb = FBendingPlateWeld(MyMxx, MyMyy, Sxx, Syy)
            'compute the shear stress in the welds
            fv1 = FshearPlateWeld(MyVxx, MyVyy, MyW, MyB, Tf, MyTweld)
            'comput the axial stress in the welds
            If MyP < 0.0 Then
                ' Only a negative P adds to the weld stress, as its magnitude over the weld area;
                ' zero or positive P adds nothing.
                Mb = Math.Abs(MyP) / ((Min(MyB, Tf) + MyW) * 2 * MyTweld)
            Else
                Mb = 0.0
            End If
            ' Bending and shear combine as a vector sum, then the axial term is added. Example: fb
            ' = 8, fv = 6 gives 10 plus Mb.
            StressWeld = (fb ^ 2 + fv1 ^ 2) ^ 0.5 + Mb
            If StressWeld > FAllowable_Welds Then
                ' WeldsOK is what the auto-design loops test; OK also turns false because the
                ' plate cannot pass with failing welds.
                C.BasePlate.WeldsOK = False
                C.BasePlate.OK = False
                RES.TextWarnings.Add("WARNING: End Plate Welds (" & CStr(Math.Round(MyTweld, 3)) & " in) are not adequate. Weld Stress Ratio = " & CStr(Math.Round(StressWeld / FAllowable_Welds, 3)))
            Else
                C.BasePlate.WeldsOK = True
                RES.TextWarnings.Add("NOTE: End Plate Welds (" & CStr(Math.Round(MyTweld, 3)) & " in)are adequate. Weld Stress Ratio = " & CStr(Math.Round(StressWeld / FAllowable_Welds, 3)))
            End If
            RES.BasePlateRes.WeldStress = StressWeld
            RES.BasePlateRes.WeldsStressMax = FAllowable_Welds
            RES.BasePlateRes.WeldStressRatio = StressWeld / FAllowable_Welds

            'check plate stresses.
            FAllowable_Baseplate = 0.75 * C.BasePlate.Fy 'ASD stresses. BASEPLATE YIELD FOR WINDFORCES DUE TOMYW, MyB
            'THIS IS BASED ON NFC 2005 DESIGN MANUAL FOR HYDROSTATIC OR SUBMERGED LOADS.

            'A BASEPLATE BENT STRESS IS CALCULATED WITH ACTUAL SECTION MOD VALUE
            fb_Plate = StressinBasePlateWeld(C, MyB, MyW, MyT, StressWeld, MyTweld, Tf)
            ' The plate stress is worked out and stored even when the welds failed.
            RES.BasePlateRes.BendingStress = fb_Plate
            ' Allowable plate stress is 0.75 Fy; Fy = 36 gives 27 ksi.
            RES.BasePlateRes.BendingStressMax = FAllowable_Baseplate
            If fb_Plate > FAllowable_Baseplate Then
                C.BasePlate.OK = False
                RES.TextWarnings.Add("WARNING: End Plate Stress is Excessive. Increase Plate Thickness. Current Plate Stress= " & CStr(Math.Round(fb_Plate, 2)) & " ksi > Allowable Stress=" & CStr(Math.Round(FAllowable_Baseplate, 2)) & " ksi.")
            Else
                ' The plate is accepted only when the welds passed as well.
                If C.BasePlate.WeldsOK Then
                    C.BasePlate.OK = True
                    RES.TextWarnings.Add("Note: End Plate Design Adequate. Plate Thickness= " & MyT & " in. Current Plate Stress= " & CStr(Math.Round(fb_Plate, 2)) & " ksi < Allowable Stress=" & CStr(Math.Round(FAllowable_Baseplate, 2)) & " ksi.")
                Else
                    C.BasePlate.OK = False
                    RES.TextWarnings.Add("WARNING: End Plate Design Inadequate Because of Welds. Current Plate Stress= " & CStr(Math.Round(fb_Plate, 2)) & " ksi > Allowable Stress=" & CStr(Math.Round(FAllowable_Baseplate, 2)) & " ksi.")
                End If
            End If
        End Sub
        Sub CheckEndPlateWeldLRFD(ByRef C As SteelConnection, ByVal MyMxx As Double, ByVal MyMyy As Double, ByVal MyVyy As Double, ByVal MyVxx As Double, ByVal MyP As Double, ByVal MyW As Double, ByVal MyB As Double, ByVal MyT As Double, ByVal MyTweld As Double, ByRef RES As SteelConnectionResults, ByRef IsASD As Boolean)
            'CHECK EITHER:
            '   A GIVEN END PLATE THICKNESS MYT + WELDING, OR
            '   A GIVEN WELD THICKNESS MYTWELD and compute required End Plate Thickness
            Dim b As Double = 0.6
            Dim b2 As Double = 0.6

            ' IsASD lowers both the weld factor and the yield cap from 0.6 to 0.4. Example for
            ' designation 0: 0.707 x 70 x 0.6 = 29.69 ksi, or 19.80 ksi with ASD.
            If IsASD = True Then
                b = 0.4
                b2 = 0.4
            End If

            C.BasePlate.OK = True
            Dim Tf As Double = C.Beam.bf 'flange thickness to be considered in stress computation. This is just one flange.
            Dim Tfw As Double = 0.0
            Dim Mb As Double
            Dim sxx As Double, Syy As Double
            'CHECK THE WELDS FIRST
            Dim Mb_Weld As Double, Mb_Plate As Double, fv1 As Double
            Dim FAllowable_Welds As Double, FAllowable_Baseplate As Double
            Dim fb, fv_Weld, fb_Weld, StressWeld As Double
            Dim fb_Plate As Double
            Dim myBB As Double = MyB
            ' As in the ASD check, the clear gaps come off B, and the reduced B goes into Sxx.
            If C.UseMultipleBeams Then
                Tf = C.Beam.bf * C.nBeams
                myBB = myBB - (C.nBeams - 1) * C.ClearBetweenBeams
            End If

            'BUT THESE ARE ASD DESIGN STRESS ALTHOUGH NFC 2005 DIDNT SPECIFY THAT. FURTHERMORE, IT IS NOT SURE IF THE STRENGTH OF BASE METALL NEEDS TO BE CHECKED FOR THE WELDS TOO.
            'WE ARE NOT CHECKING THE BASE METAL FOR WELDS, BUT WE ARE CHECKING IT FOR THE PLATE BENDING STRESSES COMND FROM WD PRESSURES.
            Select Case C.WeldDesignation
                Case 0 'E70 xxx
                    FAllowable_Welds = 0.707 * 70 * b2
                Case 1 'E80 xxx
                    FAllowable_Welds = 0.707 * 80 * b2
            End Select
            FAllowable_Welds = Min(FAllowable_Welds, b * C.BasePlate.Fy)
            FAllowable_Welds = Min(FAllowable_Welds, b * C.Beam.Fy)

            'CHECK THE WELDS

            'SECTION MODULUS OF WELDS ABOUT XX AXIS, PERPENDICULAR TO BEAM WEB
            Sxx = SxxWeldsEndPlate(MyW, myBB, Tf, MyTweld)

            'SECTION MODULUs OF WELDS ABOUT YY AXIS, PARALLEL TO BEAM WEB
            Syy = SyyWeldsEndPlate(MyW, MyB, Tf, MyTweld)

            'comput the bending stress in the welds
            fb = FBendingPlateWeld(MyMxx, MyMyy, Sxx, Syy)
            'compute the shear stress in the welds
            fv1 = FshearPlateWeld(MyVxx, MyVyy, MyW, MyB, Tf, MyTweld)
            'comput the axial stress in the welds
            If MyP < 0.0 Then
                Mb = Math.Abs(MyP) / ((Min(MyB, Tf) + MyW) * 2 * MyTweld)
            Else
                Mb = 0.0
            End If
            StressWeld = (fb ^ 2 + fv1 ^ 2) ^ 0.5 + Mb
            If StressWeld > FAllowable_Welds Then
                C.BasePlate.WeldsOK = False
                C.BasePlate.OK = False
                RES.TextWarnings.Add("WARNING: End Plate Welds (" & CStr(Math.Round(MyTweld, 3)) & " in) are not adequate. Weld Stress Ratio = " & CStr(Math.Round(StressWeld / FAllowable_Welds, 3)))
            Else
                C.BasePlate.WeldsOK = True
                RES.TextWarnings.Add("NOTE: End Plate Welds (" & CStr(Math.Round(MyTweld, 3)) & " in)are adequate. Weld Stress Ratio = " & CStr(Math.Round(StressWeld / FAllowable_Welds, 3)))
            End If
            RES.BasePlateRes.WeldStress = StressWeld
            RES.BasePlateRes.WeldsStressMax = FAllowable_Welds
            RES.BasePlateRes.WeldStressRatio = StressWeld / FAllowable_Welds


            'check plate stresses.
            FAllowable_Baseplate = 0.9 * C.BasePlate.Fy 'BASEPLATE YIELD

            ' ASD scales 0.9 Fy by 2/3, giving 0.6 Fy; Fy = 36 gives 32.4 or 21.6 ksi.
            If IsASD Then
                FAllowable_Baseplate = FAllowable_Baseplate * (2 / 3)
            End If

            'A BASEPLATE BENT STRESS IS CALCULATED WITH ACTUAL SECTION MOD VALUE
            fb_Plate = StressinBasePlateWeld(C, MyB, MyW, MyT, StressWeld, MyTweld, Tf)
            RES.BasePlateRes.BendingStress = fb_Plate
            RES.BasePlateRes.BendingStressMax = FAllowable_Baseplate
            If fb_Plate > FAllowable_Baseplate Then
                C.BasePlate.OK = False
                RES.TextWarnings.Add("WARNING: End Plate Stress is Excessive. Increase Plate Thickness. Current Plate Stress= " & CStr(Math.Round(fb_Plate, 2)) & " ksi > Yield Stress=" & CStr(Math.Round(FAllowable_Baseplate, 2)) & " ksi.")
            Else
                If C.BasePlate.WeldsOK Then
                    C.BasePlate.OK = True
                    RES.TextWarnings.Add("Note: End Plate Design Adequate. Plate Thickness= " & MyT & " in. Current Plate Stress= " & CStr(Math.Round(fb_Plate, 2)) & " ksi < Yield Stress=" & CStr(Math.Round(FAllowable_Baseplate, 2)) & " ksi.")
                Else
                    C.BasePlate.OK = False
                    RES.TextWarnings.Add("WARNING: End Plate Design Inadequate Because of Welds. Current Plate Stress= " & CStr(Math.Round(fb_Plate, 2)) & " ksi > Yield Stress=" & CStr(Math.Round(FAllowable_Baseplate, 2)) & " ksi.")
                End If
            End If
        End Sub
        Function FBendingPlateWeld(ByVal MyMxx As Double, ByVal MyMyy As Double, ByVal MySxx As Double, ByVal MySyy As Double) As Double
            'This Function computes bending stress in the plate welds
            Dim f1 As Double
            ' Moments are multiplied by 12 to match inch section moduli. Magnitudes are added, so
            ' moments of opposite sign never offset.
            f1 = Math.Abs(MyMxx * 12) / MySxx + Math.Abs(MyMyy * 12 / MySyy)
            Return f1
        End Function
        Function FshearPlateWeld(ByVal MyVx As Double, ByVal MyVy As Double, ByVal MyW As Double, ByVal MyB As Double, ByVal MyBlimit As Double, ByVal MyTweld As Double) As Double
            'この機能は、剪断応力を計算する
            Dim StressShear As Double
            Dim MyBweld As Double
            Dim MyBB As Double
            ' The weld perimeter counts B only up to the limit. Example: V = (6, 8), W = 14, B =
            ' 14, limit 12, weld 0.25 gives 10 / (52 x 0.25) = 0.77 ksi.
            MyBB = Min(MyB, MyBlimit)
            MyBweld = (MyBB + MyW) * 2
            StressShear = (((MyVx ^ 2 + MyVy ^ 2) ^ 0.5) / (MyBweld * MyTweld))
            Return StressShear
        End Function
        Function SxxWeldsEndPlate(ByVal MyW As Double, ByVal MyB As Double, ByVal MyBlimit As Double, ByVal MyTweld As Double) As Double
            'This function computes the SxX desired value
            Dim f1 As Double
            Dim MyBB As Double
            'TAKE EXTERNAL MOMENTS ABOUT EACH WELD GROUP PERPENDICULAR TO THE BEAM WEB
            MyBB = Min(MyB, MyBlimit)
            ' Two lines of length W about their own centroid plus two lines of the clamped length B
            ' at W/2 by parallel axis, divided by W/2. Example: W = B = 14, weld 0.25 gives 457.4 /
            ' 7 = 65.3 in^3.
            f1 = ((1 / 12 * MyTweld * MyW ^ 3) * 2 + (1 / 12 * MyBB * MyTweld ^ 3 + (MyW / 2) ^ 2 * MyBB * MyTweld) * 2)
            f1 = f1 / (MyW / 2)
            Return f1
        End Function
        Function SyyWeldsEndPlate(ByVal MyW As Double, ByVal MyB As Double, ByVal MyBlimit As Double, ByVal MyTweld As Double) As Double
            'this function computes the Syy desired value
            Dim f1 As Double
            ' Two lines of length B about their own centroid plus two lines of length W at B/2,
            ' divided by B/2.
            f1 = 2 * ((1 / 12 * MyTweld * MyB ^ 3)) + ((1 / 12 * MyW * MyTweld ^ 3 + MyW * MyTweld * (MyB / 2) ^ 2) * 2)
            f1 = f1 / (MyB / 2)
            Return f1
        End Function
        ''' <summary>
        ''' Returns the plate bending stress in ksi derived from the combined weld stress.
        ''' </summary>
        Function StressinBasePlateWeld(ByRef C As SteelConnection, ByVal MyB As Double, ByVal MyW As Double, ByVal MyT As Double, ByVal MyS1 As Double, ByVal MyTweld As Double, ByVal MyBlimit As Double) As Double
            'This function calculates the bending stress inside the baseplate welds
            'Find BBasePlate Stress using actual Baseplate Secion Modulus UNIT STRESS IS IN KSI!!
            Dim lPlate As Double
            Dim wPlate As Double
            Dim add1 As Double, add2 As Double
            Dim bending As Double
            Dim bending1 As Double
            Dim bending2 As Double
            ' Depth and width here come from the beam section, projected by the skew angles in the
            ' same way as the strut elsewhere.
            Dim strutD As Double = C.Beam.D / Cos(C.UseStrutAngleAA * C.StrutAngleAA * PI / 180)
            Dim StrutBf As Double = C.Beam.bf / Cos(C.UseStrutAngleBB * C.StrutAngleBB * PI / 180)
            Dim FactorPlateStrut As Double = 1.2
            If C.UseMultipleBeams Then
                ' Several beams act as one depth including the clear gaps: 2 beams of 12 in with a
                ' 3 in gap give 27 in.
                strutD = strutD * C.nBeams + C.ClearBetweenBeams * (C.nBeams - 1)
            End If
            ' Within the limit the cantilevers come from the plate overhang; otherwise alignment 1
            ' takes a tenth of the limit as width and alignment 2 uses magnitudes so the overhangs
            ' stay positive.
            If MyB <= MyBlimit Then 'whole stress is exerted on the plate region
                Select Case C.StrutAlignment  'INDICATES THE ORIENTATION OF STRUT WITH RESPECT TO BEAM WEB
                    Case 1
                        lPlate = (MyW - strutD) / 2 'PLATE CANTILEVER
                        wPlate = (MyB - 0.8 * StrutBf) / 2 'PLATE WIDTH
                    Case 2
                        lPlate = (MyB - strutD) / 2 'PLATE LENGTH
                        wPlate = (MyW - 0.8 * StrutBf) / 2 'PLATE WIDTH
                End Select
            Else
                Select Case C.StrutAlignment
                    Case 1
                        lPlate = (MyW - strutD) / 2 'PLATE LENGTH
                        wPlate = 0.1 * MyBlimit 'PLATE WIDTH
                    Case 2
                        lPlate = Abs(MyBlimit - strutD) / 2
                        wPlate = Abs(MyW - 0.8 * StrutBf) / 2
                End Select
            End If
            ' Floors of 0.5 in keep both lengths positive, so the section moduli below never reach
            ' zero when the plate is no larger than the member.
            If lPlate < 0.5 Then lPlate = 0.5
            If wPlate < 0.5 Then wPlate = 0.5
            ' Moment is 1.5 times weld stress x weld size x l x w, and both directions use the
            ' same moment.
            bending1 = MyS1 * MyTweld * lPlate * wPlate + MyS1 * MyTweld * lPlate * wPlate / 2
            bending2 = MyS1 * MyTweld * lPlate * wPlate + MyS1 * MyTweld * lPlate * wPlate / 2
            add1 = bending1 / (MyT ^ 2 * wPlate / 6)
            add2 = bending2 / (MyT ^ 2 * lPlate / 6)
            ' Stress is M / (T^2 x width / 6) in each direction, combined as square root of sum of
            ' squares, then multiplied by 1.2. Example: weld stress 10, weld 0.25, l = 2, w = 3, T
            ' = 0.75 gives 80 and 120, 144.2 combined, 173.1 returned.
            bending = (add1 ^ 2 + add2 ^ 2) ^ 0.5
            StressinBasePlateWeld = bending * FactorPlateStrut 'FACTOR OF SAFTY OF 1.2 TO INLCUDE SOME ADEQUACY
        End Function
    End Class
End Module
End Namespace
