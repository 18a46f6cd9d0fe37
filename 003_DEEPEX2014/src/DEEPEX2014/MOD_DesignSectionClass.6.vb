' Checks a design section model for inconsistent or degenerate input before analysis, repairs what
' it can and builds a plain-text report of every finding in the ByRef string tempECHO. The single
' method walks the model in a fixed order: stage surface points, per-stage array sizes of
' surcharges, supports, wale beams and line loads, wall and section indices, materials, water and
' earthquake settings, soil parameters, borings and wall sections, and finally the Examine
' helpers, whose returned text is appended. Several checks stop at a Yes/No message box and change
' data only on Yes, so the routine is interactive. CheckGlobalB gates the project-wide checks on
' the libraries held by P3, while the section-level checks always run.
Imports DEEPEX2014.MOD_Utilities
Imports DEEPEX2014.MOD_2019
Imports DEEPEX2014.MOD_CompileInput
Imports DEEPEX2014.MOD_SoilType
Imports DEEPEX2014.MOD_DesignSectionFactors
Imports DEEPEX2014.MOD_Electricity
Imports DEEPEX2014.MOD_EndOfExcavationDef
Imports DEEPEX2014.MOD_Methods
Imports DEEPEX2014.MOD_Pref
Imports DEEPEX2014.MOD_StageClass
Imports DEEPEX2014.MOD_PwResults
Imports DEEPEX2014.MOD_Supports
Imports DEEPEX2014.MOD_WallElements
Imports DEEPEX2014.MOD_WalerClass
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_3D_Utilities
Imports DEEPEX2014.MOD_3D_MENUS_VIEWS_IO
Imports System.Windows.Forms
Imports DEEPEX2014.MOD_RunTime_Sets
Imports System.Collections.Concurrent
Imports System.Runtime.InteropServices.WindowsRuntime
Imports DEEPEX2014.MOD_WaterCustomLoading
Imports DEEPEX2014.MOD_AlignDataGrid
Imports DEEPEX2014.MOD_SurfaceBitmaps
Imports DEEPEX2014.MOD_StripSurcharges
Imports DEEPEX2014.MOD_Tooling
Imports DEEPEX2014.MOD_MainNL_Forces
Imports DEEPEX2014.MOD_UnitConversions
Imports DEEPEX2014.MOD_DesSecBitMaps
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports System.Security.Cryptography
Imports DeepEx2014.DeepEx.Maths
Imports DEEPEX2014.MOD_Alignment
Imports DEEPEX2014.MOD_TransverseModeling
Imports DEEPEX2014.MOD_SoilNails
Imports DEEPEX2014.MOD_Errors
Imports DEEPEX2014.MOD_BitMaps3D
Imports DEEPEX2014.MOD_ColourSectionCurves
Imports DevExpress
Imports System.Reflection
Namespace DEEPEX2014
Partial Module MOD_DesignSectionClass
    Partial Public Class DesignSection
        ''' <summary>
        ''' tempECHO is overwritten and returned as the report, with one line per finding.
        ''' CheckGlobalB switches on the checks of project-wide data in P3: material moduli, section
        ''' areas, the soil reconciliation block, borings and wall sections. P3 is also read for
        ''' section counts, so that support and wall indices can be bounds-checked against the
        ''' tieback, strut, slab and wall section arrays.
        ''' </summary>
        Public Sub CheckModelIntegrity(ByRef tempECHO As String, ByRef CheckGlobalB As Boolean, ByRef P3 As Project3D_Deep)

            ' Cleared first so that the report holds only the findings of this run, never those of
            ' an earlier call.
            tempECHO = ""
            ' With this in force, any runtime error, such as an index past the end of an array,
            ' makes execution continue at the next statement, so one failing check skips that
            ' statement rather than aborting the whole pass.
            On Error Resume Next
            ' Counts deleted duplicate surface points across all stages and both walls, plus the
            ' count returned by ExamineDoublePointsInSurfaces, so that a single summary line can
            ' be written instead of one line per point.
            Dim tempDGR As Integer = 0
            'use tempDGR to track how many degraded settings were fixed, and if all are correct add the number tempDGR to the DG log list "tempECHO" at the end
            Dim I, i94, J, Jmax, Kmax, k, Index, MwallID, NumberOfSupportpoints, NumberOfStagesExcavation, NumberOfSoilsInUse, NumberOfSpringLayesMT, NumberOfWallElements2 As Integer
            Dim Answer, Title As String
            Dim ReferenceStress As Double
            Dim ShowMessageFlag As Boolean

            ' CheckStrut and ATemp are per-soil flags in the clay block: CheckStrut requests a
            ' Rankine recalculation of the peak coefficients and ATemp of the constant-volume
            ' ones. BTemp records whether a tieback support was found for the bond check.
            Dim CheckStrut As Boolean = False
            Dim ATemp As Boolean = False
            Dim BTemp As Boolean = False


            ' 1. fix identical surface points
            NumberOfStagesExcavation = GetNumberOfStages()
            ' The loop is inclusive of the value from GetNumberOfStages, because per-stage arrays
            ' elsewhere in this method are expected to have exactly that upper bound (see the
            ' IsActive checks below).
            For i94 = 0 To NumberOfStagesExcavation
                'Left wall line
jump1:
                ' Jmax is re-read on every restart because each erase shortens the array, so a
                ' bound taken before the erase would run past the new end.
                Jmax = Staging(0).S(i94).SurfaceL.GetUpperBound(0)
                ' Compares each point with its successor; only consecutive points with both X and
                ' Y equal count as duplicates. The point at J+1 is erased and the scan restarts
                ' from jump1, so a run of three identical points takes two passes.
                For J = 0 To Jmax - 1
                    If Staging(0).S(i94).SurfaceL(J).X = Staging(0).S(i94).SurfaceL(J + 1).X And Staging(0).S(i94).SurfaceL(J).Y = Staging(0).S(i94).SurfaceL(J + 1).Y Then
                        tempDGR = tempDGR + 1
                        ' The third argument selects the surface line: True erases from SurfaceL,
                        ' False from SurfaceR, as the right-line and right-wall calls below show.
                        Erase_SurfacePoint(Staging(0).S(i94), J + 1, True)
                        GoTo jump1
                    End If
                Next
                'Right wall line

                Do
                    ' Same restart-after-erase scan as the left line, written as a Do loop: GoTo
                    ' jump2 lands on Loop and starts a new scan, and Exit Do is reached only after
                    ' a full scan finds no duplicate.
                    Jmax = Staging(0).S(i94).SurfaceR.GetUpperBound(0)
                    For J = 0 To Jmax - 1
                        If Staging(0).S(i94).SurfaceR(J).X = Staging(0).S(i94).SurfaceR(J + 1).X And Staging(0).S(i94).SurfaceR(J).Y = Staging(0).S(i94).SurfaceR(J + 1).Y Then
                            tempDGR = tempDGR + 1
                            Erase_SurfacePoint(Staging(0).S(i94), J + 1, False)
                            GoTo jump2
                        End If
                    Next
                    Exit Do
jump2:
                Loop

                ' With a right wall, the left surface of wall 1 mirrors the right surface of wall
                ' 0 for the same stage, so the two must be kept point-for-point identical.
                If UseRightWall Then

                    'look for errors if the left or right lines have been altered
                    Do
                        Jmax = Staging(0).S(i94).SurfaceR.GetUpperBound(0)
                        Kmax = Staging(1).S(i94).SurfaceL.GetUpperBound(0)
                        ' If the two lines differ in length, SurfaceL of wall 1 is rebuilt as a
                        ' full copy of SurfaceR of wall 0. The ReDim drops the old points, so the
                        ' copy becomes the authority. Example: 6 points on wall 0 right and 5 on
                        ' wall 1 left gives 6 copied points.
                        If Jmax < Kmax Or Jmax > Kmax Then
                            ReDim Staging(1).S(i94).SurfaceL(Jmax)
                            For k = 0 To Jmax
                                Staging(1).S(i94).SurfaceL(k) = Staging(0).S(i94).SurfaceR(k)
                            Next
                        End If
                        Kmax = Staging(1).S(i94).SurfaceL.GetUpperBound(0)
                        ' A duplicate found on wall 1's left line is erased there and at the same
                        ' index on wall 0's right line, so the mirrored pair keeps equal lengths.
                        For J = 0 To Kmax - 1
                            If Staging(1).S(i94).SurfaceL(J).X = Staging(1).S(i94).SurfaceL(J + 1).X And Staging(1).S(i94).SurfaceL(J).Y = Staging(1).S(i94).SurfaceL(J + 1).Y Then
                                tempDGR = tempDGR + 1
                                Erase_SurfacePoint(Staging(1).S(i94), J + 1, True)
                                Erase_SurfacePoint(Staging(0).S(i94), J + 1, False)
                                ' Kmax still holds the upper bound from before the erase. When it
                                ' was 2, the scan stops after this deletion instead of restarting,
                                ' leaving the shortened line as it is.
                                If Kmax = 2 Then
                                    Exit Do
                                End If
                                GoTo jump3
                            End If
                        Next
                        Exit Do
jump3:
                    Loop

                    Do
                        ' Wall 1's right line has no mirror, so duplicates are erased from it
                        ' alone, with the same restart and Kmax = 2 stop as above.
                        Kmax = Staging(1).S(i94).SurfaceR.GetUpperBound(0)
                        For J = 0 To Kmax - 1
                            If Staging(1).S(i94).SurfaceR(J).X = Staging(1).S(i94).SurfaceR(J + 1).X And Staging(1).S(i94).SurfaceR(J).Y = Staging(1).S(i94).SurfaceR(J + 1).Y Then
                                tempDGR = tempDGR + 1
                                Erase_SurfacePoint(Staging(1).S(i94), J + 1, False)
                                If Kmax = 2 Then
                                    Exit Do
                                End If
                                GoTo jump4
                            End If
                        Next
                        Exit Do
jump4:
                    Loop

                End If
            Next

            ' ExamineDoublePointsInSurfaces returns a count that is added to the local tally.
            ' Example: 2 points erased here plus 1 returned gives a single report line of "3
            ' identical surface points".
            tempDGR = tempDGR + ExamineDoublePointsInSurfaces()
            If tempDGR >= 1 Then
                tempECHO = tempECHO & tempDGR & " identical surface points were found. Issue fixed identical points deleted." & vbNewLine
            End If
            ' Set whether or not anything was removed, so a redraw of the section bitmaps is
            ' requested after every integrity check.
            UpdateBitmapsNow = True


            'Check the integrity of properties for various objects
            ' 2. Issue fix surcharges (number of stages)
            If Surcharges.Count = 0 Then GoTo jump5
            ' Index is the last surcharge position. The GoTo above skips this block when the
            ' collection is empty, so Index never becomes -1 here.
            Index = Surcharges.Count - 1
            For I = 0 To Index

                Jmax = Surcharges(I).IsActive.GetUpperBound(0)
                ' IsActive must have one entry per stage, with upper bound equal to the stage
                ' count value. Any mismatch, longer or shorter, is handed to
                ' Redim_SurchargeNstages to resize all per-stage data of that surcharge.
                If Jmax < NumberOfStagesExcavation Or Jmax > NumberOfStagesExcavation Then
                    Redim_SurchargeNstages(Surcharges(I), NumberOfStagesExcavation)
                    tempECHO = tempECHO & "Surcharges: Difference between number of stages and active stages.Issue fixed" & vbNewLine
                End If



                For i94 = 0 To NumberOfStagesExcavation

                    ' Only surcharges that are not on the wall and are field or surface loads are
                    ' forced to non-negative vertical values. Wall surcharges keep their sign.
                    If Surcharges(I).IsOnWall = False Then
                        'mypreferences only not in wall surcharges are affected
                        If Surcharges(I).IsFieldSurcharge = True Or Surcharges(I).IsSurface = True Then
                            'ALWAYS POSITIVE VALUES
                            If Surcharges(I).Qz(0, i94) < 0 Then
                                tempECHO = tempECHO & "left side direction of surcharge " & I & " was negative and is corrected" & vbNewLine
                                ' The negative Qz value of the left side (index 0) is negated into
                                ' Q(stage).qZ1. Example: Qz(0, 2) = -10 stores qZ1 = 10 for stage
                                ' 2.
                                Surcharges(I).Q(i94).qZ1 = -Surcharges(I).Qz(0, i94)
                            End If

                            If Surcharges(I).Qz(1, i94) < 0 Then
                                tempECHO = tempECHO & "right side direction of surcharge " & I & " was negative and is corrected" & vbNewLine
                                ' Same rule for the right side, index 1 of Qz, written to qZ2.
                                Surcharges(I).Q(i94).qZ2 = -Surcharges(I).Qz(1, i94)
                            End If
                        End If
                    End If
                Next
            Next

jump5:
            ' Inclusive loop over the wall count value; each wall's index into P3.WallSections
            ' must stay within that array's upper bound.
            MwallID = GetNumberOfWalls()
            For I = 0 To MwallID
                J = MyWallIndex(I)
                ' An index past the last wall section is reset to 0, the first section, and
                ' reported. The check reads MyWallIndex(I) but writes the field on
                ' Staging(I).MyWall.
                If J > P3.WallSections.GetUpperBound(0) Then
                    Staging(I).MyWall.MyWallIndex = 0
                    tempECHO = tempECHO & "The wall index of wall " & I & "was greater than the number of wall sections. Property reset to 0. " & vbNewLine
                End If
            Next

            ' check the integrirty of wall elements in the model

            MOD_WallElements.WallElementsIntegrityCheck(Me, tempECHO, P3)

            'issue fix earthquake 1
            For i94 = 0 To NumberOfStagesExcavation
                ' A NaN earthquake coefficient is replaced by 0 so that later numeric work and the
                ' zero test below see a number. Only wall 0's stage data is examined.
                If Double.IsNaN(Staging(0).S(i94).EQ_ax) Then
                    Staging(0).S(i94).EQ_ax = 0
                    tempECHO = tempECHO & "Ax for stage " & i94 & " had a non numeric value. Issue fixed, the number is reset to zero" & vbNewLine
                End If
                If Double.IsNaN(Staging(0).S(i94).EQ_ay) Then
                    Staging(0).S(i94).EQ_ay = 0
                    tempECHO = tempECHO & "Az for stage " & i94 & " had a non numeric value. Issue fixed, the number is reset to zero" & vbNewLine
                End If
                ' An earthquake switched on with both coefficients zero prompts the user. Yes
                ' turns it off for that stage on wall 0 and, with a right wall, on wall 1 too; No
                ' leaves both settings unchanged.
                If Staging(0).S(i94).EQ_Use = True Then
                    If Staging(0).S(i94).EQ_ax = 0 And Staging(0).S(i94).EQ_ay = 0 Then

                        Answer = "Ax and Az  for stage " & i94 & " are zero while an earthquake is applied." & vbNewLine
                        Answer = Answer + "Would you like to not use an earthquake in this stage?"
                        Title = "Warning: Earthquake analysis settings"

                        If MsgBox(Answer, MsgBoxStyle.YesNo, Title) = MsgBoxResult.Yes Then
                            Staging(0).S(i94).EQ_Use = False
                            If UseRightWall Then Staging(1).S(i94).EQ_Use = False
                        End If
                    End If
                End If
            Next


            ' In spring (non-linear) mode, a stage-0 water Mode 3, described in the message as a
            ' 2D flownet, is flagged. The warning is logged before the user answers, and the
            ' question text is added only to the prompt.
            If UseSprings Then

                If Staging(0).S(0).Water.Mode = 3 Then
                    Title = "Warning: Water NL Analysis settings"
                    Answer = "User assumes water analysis with a 2D flownet in stage 0. "
                    Answer = Answer + "For non-linear analysis you should use simplified flow or hydrostatic in stage 0." & vbNewLine
                    tempECHO = tempECHO & vbNewLine & Answer & vbNewLine
                    Answer = Answer + "Would you like to switch to simplified 1D flow for stage 0 (otherwise model may not analyze)?"
                    If MsgBox(Answer, MsgBoxStyle.YesNo, Title) = MsgBoxResult.Yes Then
                        Answer = "User has switched to 1D simplified flow for stage 0"
                        tempECHO = tempECHO & Answer & vbNewLine

                        ' Yes switches stage 0 to Mode 2, simplified 1D flow, on wall 0 and on
                        ' wall 1 when it is used, so both walls start from the same water mode.
                        Staging(0).S(0).Water.Mode = 2
                        If UseRightWall Then
                            Staging(1).S(0).Water.Mode = 2
                        End If

                    End If
                End If
            End If

            'Check the integrity of properties for various objects


            If Supports.Count = 0 Then GoTo jump6
            ' Reached only when there is at least one support. Every support is checked for
            ' per-stage array size, spacing and a section index valid for its type.
            Index = Supports.Count - 1

            For I = 0 To Index
                Jmax = Supports(I).IsActive.GetUpperBound(0)
                If Jmax < NumberOfStagesExcavation Or Jmax > NumberOfStagesExcavation Then
                    ' A stage-count mismatch is repaired by REDIM_Support_Parameters, which
                    ' resizes that support's per-stage parameters to the current number of stages.
                    REDIM_Support_Parameters(NumberOfStagesExcavation, Supports(I))
                    tempECHO = tempECHO & "Support" & I & " : Difference between number of stages and active stages. Issue fixed" & vbNewLine
                End If

                ' A zero or negative horizontal spacing becomes 1 in whatever length unit the
                ' project uses, so spacing-based values stay positive.
                If Supports(I).S <= 0 Then
                    tempECHO = tempECHO & "Support" & I & " Horizontal spacing was zero. Issue fixed spacing set to 1" & vbNewLine
                    Supports(I).S = 1
                End If

                ' J holds the section index chosen by the support. Types 0 to 3 point into
                ' different P3 libraries: tiebacks, then struts for both types 1 and 2, then
                ' slabs. An index past the library's upper bound is reset to 0.
                J = Supports(I).Index
                Select Case Supports(I).Type
                    Case 0 ' tiebacks
                        NumberOfSupportpoints = P3.Tiebacks.GetUpperBound(0)
                        If NumberOfSupportpoints < J Then
                            Supports(I).Index = 0
                            tempECHO = tempECHO & "Tieback support " & I & " used a tieback section that did not exist. Issue fixed selected tieback section 0." & vbNewLine
                        End If
                    Case 1 ' rakers
                        NumberOfSupportpoints = P3.Struts.GetUpperBound(0)
                        If NumberOfSupportpoints < J Then
                            Supports(I).Index = 0
                            tempECHO = tempECHO & "Raker support " & I & " used a strut section that did not exist. Issue fixed selected strut section 0." & vbNewLine
                        End If
                    Case 2 'trench support
                        NumberOfSupportpoints = P3.Struts.GetUpperBound(0)
                        If NumberOfSupportpoints < J Then
                            Supports(I).Index = 0
                            tempECHO = tempECHO & "Strut support " & I & " used a strut section that did not exist. Issue fixed selected strut section 0." & vbNewLine
                        End If
                        ' A negative WaleBeamIndexEnd is the case the message calls support on one
                        ' wall. There Rfix must be positive, and a zero or negative value is set
                        ' to 50 (percent, per the message).
                        If Supports(I).WaleBeamIndexEnd < 0 Then
                            If Supports(I).Rfix <= 0 Then
                                Supports(I).Rfix = 50
                                tempECHO = tempECHO & "Strut support " & I & " (on one wall) the user has selected zero length effectiveness (not acceptable). Value set to 50%" & vbNewLine
                            End If
                        End If
                    Case 3 'slab support
                        NumberOfSupportpoints = P3.Slabs.GetUpperBound(0)
                        If NumberOfSupportpoints < J Then
                            Supports(I).Index = 0
                            tempECHO = tempECHO & "Slab support " & I & " used a slab section that did not exist. Issue fixed selected slab section 0." & vbNewLine
                        End If
                        ' Runs after the index repair, so it reads a valid slab. The slab width Bf
                        ' times ProjectInfo.ConvDX is a floor for spacing. Example: Bf = 1.2 with
                        ' ConvDX = 1 and S = 1.0 raises S to 1.2.
                        If P3.Slabs(Supports(I).Index).Bf * ProjectInfo.ConvDX > Supports(I).S Then
                            Supports(I).S = P3.Slabs(Supports(I).Index).Bf * ProjectInfo.ConvDX
                            tempECHO = tempECHO & "For support " & I & ", the slab width was greater than the support spacing. Issue fixed slab spacing increased to " & Math.Round(Supports(I).S, 3) & ProjectInfo.UnitL & vbNewLine
                        End If
                        If Supports(I).WaleBeamIndexEnd < 0 Then
                            If Supports(I).Rfix <= 0 Then
                                Supports(I).Rfix = 50
                                tempECHO = tempECHO & "Slab support " & I & " (on one wall) the user has selected zero length effectiveness (not acceptable). Value set to 50%" & vbNewLine
                            End If
                        End If
                End Select


                ' Prestress is examined only for types 0, 1 and 2 (tiebacks, rakers and struts).
                ' Slab supports are skipped.
                If Supports(I).Type < 3 Then
                    ExamineSupportPrestress(Supports(I), I, tempECHO)
                End If

            Next
jump6:

            'Check the integrity of properties for various objects
            If WaleBeams.Count = 0 Then GoTo jump10
            Index = WaleBeams.Count - 1
            For I = 0 To Index
                Jmax = WaleBeams(I).IsActive.GetUpperBound(0)
                If Jmax < NumberOfStagesExcavation Or Jmax > NumberOfStagesExcavation Then
                    ' ReDim Preserve keeps the existing per-stage flags. Growing adds False
                    ' entries for the new stages, and shrinking drops the trailing ones.
                    ReDim Preserve WaleBeams(I).IsActive(NumberOfStagesExcavation)
                    tempECHO = tempECHO & "Walebeam " & I & " : Difference between number of stages and active stages. Issue fixed" & vbNewLine
                End If

            Next
jump10:

            'Check the integrity of properties for various objects
            If LineLoads.Count = 0 Then GoTo jump20
            Index = LineLoads.Count - 1

            For I = 0 To Index
                Jmax = LineLoads(I).IsActive.GetUpperBound(0)
                If Jmax < NumberOfStagesExcavation Or Jmax > NumberOfStagesExcavation Then
                    ' All four per-stage arrays of a line load are resized together so that they
                    ' keep the same length. New Z, Px and Pz entries start at 0 and new IsActive
                    ' entries at False.
                    ReDim Preserve LineLoads(I).IsActive(NumberOfStagesExcavation)
                    ReDim Preserve LineLoads(I).Z(NumberOfStagesExcavation)
                    ReDim Preserve LineLoads(I).Px(NumberOfStagesExcavation)
                    ReDim Preserve LineLoads(I).Pz(NumberOfStagesExcavation)
                    tempECHO = tempECHO & "Line Load " & I & " : Difference between number of stages and active stages. Issue fixed." & vbNewLine
                End If
            Next
jump20:

            'Eliminate duplicate points from layer lines

            If UseCustomLineMode Then
                ' Applies only to custom layer-line mode. The returned value is the count of
                ' consecutive identical points removed, and it is quoted in the report.
                J = SurfaceLine.RemoveConsecutiveIdenticalPointsFromArray(LayerLines)
                If J >= 0 Then
                    tempECHO = tempECHO & "Layer lines had " & J & " consecutive points with identical coordinates. Issue fixed." & vbNewLine
                End If
            End If

            ' When CheckGlobalB is False, the checks of the material and section libraries in P3
            ' are skipped, and execution resumes at the stage-0 water check.
            If CheckGlobalB = False Then GoTo jump25
            J = P3.Concrete.GetUpperBound(0)
            For I = 0 To J
                ' A zero elastic modulus is replaced by 1 as a placeholder and the user is asked
                ' to correct it. The same rule is repeated for steel, rebar steel and user
                ' materials.
                If P3.Concrete(I).E = 0 Then

                    P3.Concrete(I).E = 1
                    tempECHO = tempECHO & "Modulus of elasticity for concrete material " & I & " was zero. The value is set to 1. Please correct." & vbNewLine

                End If
            Next

            J = P3.Steel.GetUpperBound(0)
            For I = 0 To J
                If P3.Steel(I).E = 0 Then

                    P3.Steel(I).E = 1
                    tempECHO = tempECHO & "Modulus of elasticity for steel material " & I & " was zero. The value is set to 1. Please correct." & vbNewLine

                End If

            Next

            J = P3.RebarSteel.GetUpperBound(0)
            For I = 0 To J
                If P3.RebarSteel(I).E = 0 Then

                    P3.RebarSteel(I).E = 1
                    tempECHO = tempECHO & "Modulus of elasticity for rebar steel material " & I & "  was zero. The value is set to 1. Please correct." & vbNewLine

                End If

            Next

            J = P3.UserMat.GetUpperBound(0)
            For I = 0 To J
                If P3.UserMat(I).E = 0 Then

                    P3.UserMat(I).E = 1
                    tempECHO = tempECHO & "Modulus of elasticity for User defined material  " & I & " was 0. The value is set to 1. Please correct." & vbNewLine

                End If
            Next


            ' 2.2 check tieback and strut section properties
            NumberOfSupportpoints = P3.Tiebacks.GetUpperBound(0)
            For I = 0 To NumberOfSupportpoints
                ' Zero areas of tieback, strut and slab sections are only reported, never changed,
                ' because no default area is assumed.
                If P3.Tiebacks(I).Afree = 0 Then
                    tempECHO = tempECHO & "The area of tieback " & I & " is 0. Please correct" & vbNewLine
                End If
            Next
            NumberOfSupportpoints = P3.Struts.GetUpperBound(0)
            For I = 0 To NumberOfSupportpoints
                If P3.Struts(I).BM.A = 0 Then
                    tempECHO = tempECHO & "The area of strut " & I & " is 0. Please correct" & vbNewLine
                End If
            Next
            NumberOfSupportpoints = P3.Slabs.GetUpperBound(0)
            For I = 0 To NumberOfSupportpoints
                If P3.Slabs(I).A = 0 Then
                    tempECHO = tempECHO & "The area of slab " & I & " is 0. Please correct" & vbNewLine
                End If
            Next

jump25:

            For I = 0 To GetNumberOfWalls()

                ' In spring mode, a stage-0 water Mode 4 (custom user-defined, per the message) is
                ' reset to Mode 1, hydrostatic, for each wall without asking the user.
                If Water(I, 0).Mode = 4 And UseSprings = True Then
                    tempECHO = tempECHO & "Water in stage 0, wall " & I & " cannot be custom user defined. Water reset to Hydrostatic" & vbNewLine
                    Water(I, 0).Mode = 1
                End If
            Next

            ' Controls the pattern "ask once, then apply to the rest": after the first Yes, later
            ' soils that need the same fix are changed silently and logged, while a No keeps the
            ' prompts coming for each soil.
            ShowMessageFlag = True


            ' conventional
            If CheckGlobalB Then
                If UseConventional = True Then
                    J = P3.Soils.Count - 1
                    ' Soil loops in this method start at 1, so the soil at index 0 is never
                    ' examined.
                    For I = 1 To J
                        If P3.Soils(I).SoilType = soilTypes.Clay Then
                            ' Clay soils with a minimum lateral earth pressure coefficient below
                            ' 0.2 are raised to 0.2, after a prompt for the first such soil and
                            ' silently after a Yes (see ShowMessageFlag).
                            If P3.Soils(I).MinK < 0.2 Then
                                If ShowMessageFlag = True Then

                                    Answer = "Clay Soil: " & P3.Soils(I).Name & " minimum horizontal lateral earth pressure coefficient= 0" & vbNewLine
                                    Answer = Answer & "Would you like to set a minimu Ka = 0.2 (suggested)?"

                                    If MsgBox(Answer, MsgBoxStyle.YesNo, "WARNING: Soil not included in variation") = MsgBoxResult.Yes Then
                                        P3.Soils(I).MinK = 0.2
                                        ShowMessageFlag = False
                                        tempECHO = tempECHO & Answer & vbNewLine
                                    End If

                                Else
                                    Answer = "Clay Soil: " & P3.Soils(I).Name & " minimum horizontal lateral earth pressure coefficient set = 0.2" & vbNewLine
                                    tempECHO = tempECHO & Answer & vbNewLine
                                    P3.Soils(I).MinK = 0.2
                                End If
                            End If
                        End If
                    Next


                End If


                'springs

                ShowMessageFlag = True
                'check soils
                If UseSprings Then
                    J = P3.Soils.Count - 1

                    For I = 1 To J
                        ' Soils left out of parameter variation follow the same ask-once rule.
                        ' Once the user says Yes, every later excluded soil is included and logged
                        ' without another prompt.
                        If P3.Soils(I).UseInVariation = False Then

                            Answer = "Soil: " & P3.Soils(I).Name & " not included in variation (this means that the soil is not affected by design approach methods and other options)."
                            Answer = Answer & "It is strongly recommended to include the soil within the parameter variation. Select yes to apply this setting (and for all soils)."
                            If ShowMessageFlag = True Then
                                If MsgBox(Answer, MsgBoxStyle.YesNo, "WARNING: Soil not included in variation") = MsgBoxResult.Yes Then
                                    P3.Soils(I).UseInVariation = True
                                    ShowMessageFlag = False
                                    tempECHO = tempECHO & Answer & vbNewLine
                                End If
                            Else
                                Answer = "Soil: " & P3.Soils(I).Name & " not included in variation (this means that the soil is not affected by design approach methods and other options)."
                                Answer = Answer & "   soil included in variation according to previous selection."
                                tempECHO = tempECHO & Answer & vbNewLine
                                P3.Soils(I).UseInVariation = True
                            End If
                        End If

                        ' A NaN rEur is replaced by 3 without a prompt, so the model-specific rEur
                        ' test further down always compares a number.
                        If Double.IsNaN(P3.Soils(I).rEur) Then
                            Answer = "Soil: " & P3.Soils(I).Name & ", rEur is not numeric. Value changed to 3"

                            tempECHO = tempECHO & Answer & vbNewLine
                            P3.Soils(I).rEur = 3
                        End If

                        'Reconcile problems with the Friction angle CV and Peak
                        If P3.Soils(I).SoilType = soilTypes.Clay Then
                            ATemp = False
                            CheckStrut = False
                            ' A zero FRcv defaults to 28 degrees and sets ATemp, so KaCV and KpCV
                            ' are recomputed from 28 in the Rankine step below.
                            If P3.Soils(I).FRcv = 0 Then
                                P3.Soils(I).FRcv = 28
                                tempECHO = tempECHO & "Clay soil: " & P3.Soils(I).Name & " FRcv was zero set new value FRcv = 28 deg (please change this value)" & vbNewLine
                                ATemp = True
                            End If
                            If P3.Soils(I).FRpeak >= P3.Soils(I).FRcv Then
                                ' The suggested peak angle is atan(tan(FRcv)/1.5), with degrees
                                ' converted to radians and back, rounded to 3 places. Example:
                                ' FRcv = 30 gives tan = 0.5774, /1.5 = 0.3849, and about 21.05
                                ' degrees.
                                Dim FRpeakNew As Double = Math.Round(Math.Atan(Math.Tan(P3.Soils(I).FRcv * Math.PI / 180) / 1.5) * 180 / Math.PI, 3)
                                Answer = "Clay soil: " & P3.Soils(I).Name & " FRpeak >= FRconstant.volume Change FRpeak to atan(tan(FrCV)/1.5) = " & FRpeakNew & " deg?"
                                If MsgBox(Answer, vbYesNo, "Integrity check: Clay model issue non-linear analysis.") = MsgBoxResult.Yes Then
                                    P3.Soils(I).FRpeak = FRpeakNew
                                    tempECHO = tempECHO & "Clay soil: " & P3.Soils(I).Name & " FRpeak >= FRconstant.volume Change FRpeak to atan(tan(FrCV)/1.5) = " & Math.Round(P3.Soils(I).FRpeak, 3) & " deg" & vbNewLine
                                    CheckStrut = True
                                End If
                            End If
                            If P3.Soils(I).FR = 0 Then
                                tempECHO = tempECHO & "Clay soil: " & P3.Soils(I).Name & " FR.effective = 0 (please change this value)" & vbNewLine
                            End If
                            ' The coefficient checks run only when the peak angle was not just
                            ' replaced. If it was, CheckStrut is already True and the peak
                            ' coefficients will be recomputed from the new angle anyway.
                            If CheckStrut = False Then
                                ' KaP below KaCV, or KpP above KpCV, marks both coefficient pairs
                                ' for recalculation by setting CheckStrut and ATemp together.
                                If P3.Soils(I).KaP < P3.Soils(I).KaCV Then
                                    tempECHO = tempECHO & "Clay soil: " & P3.Soils(I).Name & " KaP < KaCV, issue to be fixed" & vbNewLine
                                    CheckStrut = True
                                    ATemp = True
                                End If
                                ' KpP below 1 only asks the user. On Yes, the peak pair is marked
                                ' for recalculation; on No, nothing changes.
                                If P3.Soils(I).KpP < 1 Then
                                    Answer = "KpPeak is smaller than 1, this might be an indication that KpPeak is incorrect. " & vbNewLine
                                    Answer = Answer & "Would you like to recalculate KpPeak with Rankine from FrPeak?"

                                    If MsgBox(Answer, vbYesNo, "Warning: Change soil property?") = MsgBoxResult.Yes Then
                                        tempECHO = tempECHO & "Clay soil: " & P3.Soils(I).Name & " KpP < 1, possibly unrealistic value, issue to be fixed" & vbNewLine
                                        CheckStrut = True

                                    End If

                                End If
                                If P3.Soils(I).KpP > P3.Soils(I).KpCV Then
                                    tempECHO = tempECHO & "Clay soil: " & P3.Soils(I).Name & " KpP > KpCV, issue to be fixed" & vbNewLine
                                    CheckStrut = True
                                    ATemp = True
                                End If


                            End If
                            ' KpCV below 1 is asked about only when the constant-volume pair is
                            ' not already marked for recalculation.
                            If ATemp = False Then
                                If P3.Soils(I).KpCV < 1 Then
                                    Answer = "KpCv is smaller than 1, this might be an indication that KpCV is incorrect. " & vbNewLine
                                    Answer = Answer & "Would you like to recalculate KpCV with Rankine from FRcv?"

                                    If MsgBox(Answer, vbYesNo, "Warning: Change soil property?") = MsgBoxResult.Yes Then
                                        tempECHO = tempECHO & "Clay soil: " & P3.Soils(I).Name & " KpCV < 1, possibly unrealistic value, issue to be fixed" & vbNewLine
                                        ATemp = True

                                    End If

                                End If
                            End If
                            ' The constant-volume coefficients are rebuilt with Rankine from FRcv
                            ' and rounded to 3 places. This runs after any FRcv default above, so
                            ' the new angle is used.
                            If ATemp = True Then
                                tempECHO = tempECHO & "     KaCV and KpCV values changed to rankine for clay soil : " & P3.Soils(I).Name & vbNewLine

                                P3.Soils(I).KpCV = Math.Round(Rankine_Kp(P3.Soils(I).FRcv, False), 3)
                                P3.Soils(I).KaCV = Math.Round(Rankine_Ka(P3.Soils(I).FRcv, False), 3)

                            End If
                            ' The peak coefficients are rebuilt with Rankine from FRpeak, which is
                            ' the new value if the user accepted the atan suggestion.
                            If CheckStrut = True Then
                                tempECHO = tempECHO & "     KaPeak and KpPeak values changed to rankine for clay soil : " & P3.Soils(I).Name & vbNewLine
                                P3.Soils(I).KpP = Math.Round(Rankine_Kp(P3.Soils(I).FRpeak, False), 3)
                                P3.Soils(I).KaP = Math.Round(Rankine_Ka(P3.Soils(I).FRpeak, False), 3)

                            End If
                            ' With ControlESP on, a zero undrained modulus Eu is copied from E and
                            ' logged so that the user can confirm it.
                            If ControlESP Then
                                If P3.Soils(I).Eu = 0 Then
                                    P3.Soils(I).Eu = P3.Soils(I).E
                                    tempECHO = tempECHO & "Soil " & P3.Soils(I).Name & " Eu was zero, changed to E (please confirm value) " & vbNewLine
                                End If

                            End If

                            ' Models 0 and 1 are checked on E and rEur, and Model 2 on f and rKur.
                            ' Model values outside these cases get no stiffness check.
                            Select Case P3.Soils(I).Model
                                Case 0, 1

                                    If P3.Soils(I).E = 0 Then

                                        tempECHO = tempECHO & "Soil " & P3.Soils(I).Name & " E is zero, please correct" & vbNewLine

                                    End If
                                    ' For clay the prompt fires when rEur is below 1; for other
                                    ' soils the test is at 1 or below. On Yes, rEur is set to 3.
                                    If P3.Soils(I).rEur < 1 Then
                                        Answer = "rEur is <= t1. Typically rEur = 3. " & vbNewLine
                                        Answer = Answer & "Would you like to accept this changed valued for rEur for soil " & P3.Soils(I).Name & " ?"

                                        If MsgBox(Answer, vbYesNo, "Warning: Change soil property?") = MsgBoxResult.Yes Then
                                            tempECHO = tempECHO & "Soil " & P3.Soils(I).Name & " Eur<= E, changed value to 3 x E (please confirm)." & vbNewLine
                                            P3.Soils(I).rEur = 3
                                        End If
                                    End If

                                Case 2

                                    If P3.Soils(I).f = 0 Then

                                        tempECHO = tempECHO & "Soil " & P3.Soils(I).Name & " Kvc is zero, please correct" & vbNewLine

                                    End If
                                    ' rKur of 1 or less is set to 3 without a prompt and logged
                                    ' for confirmation.
                                    If P3.Soils(I).rKur <= 1 Then

                                        tempECHO = tempECHO & "Soil " & P3.Soils(I).Name & " rKur<= E, changed value to 3 (please confirm)." & vbNewLine
                                        P3.Soils(I).rKur = 3
                                    End If
                            End Select
                            ' Model 1 is the hyperbolic model named in the messages. For clays,
                            ' the suggested coefficients are aH = 0 and aV = 1.
                            If P3.Soils(I).Model = 1 Then
                                If P3.Soils(I).Coefh = 0 And P3.Soils(I).Coefv = 0 Then


                                    Answer = "Coefficients aH =" & P3.Soils(I).Coefh & " for horizontal, and aV= " & P3.Soils(I).Coefv & " for vertical stress with hyperbolic model are both zero." & vbNewLine
                                    Answer = Answer & "Typical values for clays are aH= 0 and aV=1." & vbNewLine
                                    Answer = Answer & "Would you like to use these values for soil " & P3.Soils(I).Name & " ?"
                                    If MsgBox(Answer, vbYesNo, "Warning: Change soil property?") = MsgBoxResult.Yes Then
                                        tempECHO = tempECHO & "Soil " & P3.Soils(I).Name & ", changed aH=0 and aV=1 for Hyperbolic model." & vbNewLine
                                        P3.Soils(I).Coefh = 0
                                        P3.Soils(I).Coefv = 1
                                    End If

                                End If
                                ' If the user declined at the both-zero prompt above, this test
                                ' also matches (0 < 1), so the same question appears a second
                                ' time.
                                If P3.Soils(I).Coefh = 0 And P3.Soils(I).Coefv < 1 Then
                                    Answer = "Coefficients aH =" & P3.Soils(I).Coefh & " for horizontal, and aV= " & P3.Soils(I).Coefv & " for vertical stress with hyperbolic model are both zero." & vbNewLine
                                    Answer = Answer & "Typical values for clays are aH= 0 and aV=1." & vbNewLine
                                    Answer = Answer & "Would you like to use these values for soil " & P3.Soils(I).Name & " ?"
                                    If MsgBox(Answer, vbYesNo, "Warning: Change soil property?") = MsgBoxResult.Yes Then
                                        tempECHO = tempECHO & "Soil " & P3.Soils(I).Name & ", changed aH=0 and aV=1 for Hyperbolic model." & vbNewLine
                                        P3.Soils(I).Coefh = 0
                                        P3.Soils(I).Coefv = 1
                                    End If

                                End If
                            End If
                        Else
                            ' For non-clay soils, strength is reported missing only when both the
                            ' effective friction angle and c' are zero. Nothing is changed.
                            If P3.Soils(I).FR = 0 And P3.Soils(I).c = 0 Then
                                tempECHO = tempECHO & "Soil: " & P3.Soils(I).Name & " FR.effective = 0 and c'= 0 (please change this value)" & vbNewLine

                            End If

                            Select Case P3.Soils(I).Model
                                Case 0, 1

                                    If P3.Soils(I).E = 0 Then

                                        tempECHO = tempECHO & "Soil " & P3.Soils(I).Name & " E is zero, please correct" & vbNewLine

                                    End If
                                    If P3.Soils(I).rEur <= 1 Then
                                        Answer = "rEur is <= than E. Typically rEur = 3." & vbNewLine
                                        Answer = Answer & "Would you like to accept this changed valued for rEur for soil " & P3.Soils(I).Name & " ?"

                                        If MsgBox(Answer, vbYesNo, "Warning: Change soil property?") = MsgBoxResult.Yes Then
                                            tempECHO = tempECHO & "Soil " & P3.Soils(I).Name & " rEur<= 1, changed value to 3 (please confirm)." & vbNewLine
                                            P3.Soils(I).rEur = 3
                                        End If
                                    End If
                                Case 2

                                    If P3.Soils(I).f = 0 Then

                                        tempECHO = tempECHO & "Soil " & P3.Soils(I).Name & " Kvc is zero, please correct" & vbNewLine

                                    End If
                                    If P3.Soils(I).rKur <= 1 Then

                                        tempECHO = tempECHO & "Soil " & P3.Soils(I).Name & " rKur<= 1, changed value to 3 (please confirm)." & vbNewLine
                                        P3.Soils(I).rKur = 3
                                    End If
                            End Select

                            ' For non-clay hyperbolic soils the suggested coefficients are the
                            ' reverse of the clay case, aH = 1 and aV = 0, with the same possible
                            ' second prompt.
                            If P3.Soils(I).Model = 1 Then
                                If P3.Soils(I).Coefh = 0 And P3.Soils(I).Coefv = 0 Then
                                    Answer = "Coefficients aH =" & P3.Soils(I).Coefh & " for horizontal, and aV= " & P3.Soils(I).Coefv & " for vertical stress with hyperbolic model are both zero." & vbNewLine
                                    Answer = Answer & "Typical values for sand soils are aH= 1 and aV=0." & vbNewLine
                                    Answer = Answer & "Would you like to use these values for soil " & P3.Soils(I).Name & " ?"
                                    If MsgBox(Answer, vbYesNo, "Warning: Change soil property?") = MsgBoxResult.Yes Then
                                        tempECHO = tempECHO & "Soil " & P3.Soils(I).Name & ", changed aH=1 and aV=0 for Hyperbolic model." & vbNewLine
                                        P3.Soils(I).Coefh = 1
                                        P3.Soils(I).Coefv = 0
                                    End If
                                End If
                                If P3.Soils(I).Coefh < 1 And P3.Soils(I).Coefv = 0 Then
                                    Answer = "Coefficients aH =" & P3.Soils(I).Coefh & " for horizontal, and aV= " & P3.Soils(I).Coefv & " for vertical stress with hyperbolic model are both zero." & vbNewLine
                                    Answer = Answer & "Typical values for sand soils are aH= 1 and aV=0." & vbNewLine
                                    Answer = Answer & "Would you like to use these values for soil " & P3.Soils(I).Name & " ?"
                                    If MsgBox(Answer, vbYesNo, "Warning: Change soil property?") = MsgBoxResult.Yes Then
                                        tempECHO = tempECHO & "Soil " & P3.Soils(I).Name & ", changed aH=1 and aV=0 for Hyperbolic model." & vbNewLine
                                        P3.Soils(I).Coefh = 1
                                        P3.Soils(I).Coefv = 0
                                    End If
                                End If
                            End If

                        End If
                        ' The reference-stress check applies to every Model 1 soil, whatever its
                        ' soil type.
                        If P3.Soils(I).Model = 1 Then
                            '   reference stress Pref
                            ReferenceStress = 2

                            ' The default reference of 2 is replaced for unit systems 2 and above
                            ' by 100 scaled with the ratio of the S factor of UnitConvert(1) to
                            ' that of UnitConvert(UnitSystem - 1). Example: UnitSystem = 2 makes
                            ' the ratio 1, giving 100.
                            If ProjectInfo.UnitSystem >= 2 Then ReferenceStress = 100 * MOD_UnitConversions.UnitConvert(1).S / MOD_UnitConversions.UnitConvert(ProjectInfo.UnitSystem - 1).S
                            ReferenceStress = Math.Round(ReferenceStress, 3)

                            ' Pref below 70 percent of the reference triggers the prompt. Example:
                            ' a reference of 100 flags any Pref under 70, and a reference of 2
                            ' flags any Pref under 1.4.
                            If P3.Soils(I).Pref < 0.7 * ReferenceStress Then
                                Answer = "Reference stress Pa=" & P3.Soils(I).Pa & " appears to be very small. " & vbNewLine
                                Answer = Answer & "Typically most parameters are refenced to the Atmospheric pressure Pa= " & ReferenceStress & ProjectInfo.UnitS & vbNewLine
                                Answer = Answer & "Would you like to use this value for soil " & P3.Soils(I).Name & " ?"

                                If MsgBox(Answer, vbYesNo, "Warning: Change soil property?") = MsgBoxResult.Yes Then
                                    tempECHO = tempECHO & "Soil " & P3.Soils(I).Name & ", change Pa to " & Math.Round(ReferenceStress) & vbNewLine
                                    P3.Soils(I).Pref = ReferenceStress
                                End If

                            End If
                        End If

                        ' Zero constant-volume coefficients are reported only for clay, while zero
                        ' peak coefficients are reported for any soil. None of these lines changes
                        ' a value.
                        If P3.Soils(I).SoilType = soilTypes.Clay Then
                            If P3.Soils(I).KaCV = 0 Then

                                tempECHO = tempECHO & "Soil " & P3.Soils(I).Name & " KaCV= 0 is a clay please change this value." & vbNewLine

                            End If
                            If P3.Soils(I).KpCV = 0 Then

                                tempECHO = tempECHO & "Soil " & P3.Soils(I).Name & " KpCV= 0 is a clay please change this value." & vbNewLine

                            End If
                        End If
                        If P3.Soils(I).KaP = 0 Then

                            tempECHO = tempECHO & "Soil " & P3.Soils(I).Name & " KaPeak= 0 is a clay please change this value." & vbNewLine

                        End If
                        If P3.Soils(I).KpP = 0 Then

                            tempECHO = tempECHO & "Soil " & P3.Soils(I).Name & " KpPeak= 0 is a clay please change this value." & vbNewLine

                        End If
                    Next

                End If
            End If

            ' ALERT USER THAT EARTHQUAKE SHALL BE INTRODUCED ONLY IN THE LAST STAGE FOR NL ANALYSIS
            If UseSprings Then
                ' NumberOfSoilsInUse holds the stage count value here, not a soil count. The loop
                ' stops one short of it, so the final stage may keep its earthquake.
                NumberOfSoilsInUse = GetNumberOfStages()

                ' The first non-final stage found with an earthquake triggers a single prompt, and
                ' Exit For then ends the search. Example: stages 0 to 5 with an earthquake in
                ' stage 2 asks once, and Yes clears stages 0 to 4.
                For i94 = 0 To NumberOfSoilsInUse - 1
                    If Staging(0).S(i94).EQ_Use = True Then
                        Title = "WARNING: SEISMIC LOADS NOT ON FINAL STAGE"
                        Answer = "Seismic loads are included not in the final stage. It is recommended that for NL you apply SEISMIC only to the last stage." & vbNewLine
                        Answer = Answer + "Would you like to not include the seismic loads according to the recommended guidelines for these stages (select yes)?"
                        ' LangNumber 1 swaps in Italian title and prompt text. The English
                        ' follow-up question is then not part of the prompt.
                        If LangNumber = 1 Then
                            Title = "Avviso: Carico sismico non applicato all’ultima fase"
                            Answer = "Il carico sismico è stato applicato in una fase che non è l’ultima. Si desidera eliminarlo in corrispondenza delle altre fasi (consigliato, nel caso di un’analisi NL)? "
                        End If
                        If MsgBox(Answer, MsgBoxStyle.YesNo, Title) = MsgBoxResult.Yes Then

                            ' Yes clears the earthquake on every non-final stage, on wall 0 and on
                            ' wall 1 when it is used, and logs each stage whether or not it had
                            ' one.
                            For J = 0 To NumberOfSoilsInUse - 1
                                Staging(0).S(J).EQ_Use = False
                                If UseRightWall Then Staging(1).S(J).EQ_Use = False
                                tempECHO = tempECHO & "Seismic loads not included in stage " & J & " to conform with standard guidelines" & vbNewLine
                            Next
                        End If
                        Exit For
                    End If
                Next
            End If


            ' fix issue that soil changes not started from stage 0
            If Soil_Changes.Count = 0 Then GoTo jump30
            Index = Soil_Changes.Count - 1
            For I = 0 To Index
                ' Only soil-change commands that set c to 0 are reported, with their activation
                ' stage. All other parameter types pass without comment.
                Select Case Soil_Changes(I).VAR
                    Case SoilParameterType.c

                        If Soil_Changes(I).VAL = 0 Then
                            tempECHO = tempECHO & "Soil change command " & I & " uses c'=0 at stage " & Soil_Changes(I).nACT & ", please confirm." & vbNewLine
                        End If

                End Select
            Next

jump30:
            ' clean up order in the border layers
            If CheckGlobalB Then
                ' Boring loops also start at 1. Each boring with at least two layers is scanned
                ' for consecutive layers of equal elevation.
                J = P3.Borings.Count - 1
                For I = 1 To J
                    NumberOfSpringLayesMT = P3.Borings(I).Nlayers()
                    If NumberOfSpringLayesMT > 1 Then
                        Jmax = NumberOfSpringLayesMT - 1

                        For Index = 1 To Jmax
                            ' Layers are compared as pairs (Index, Index + 1) from Index = 1, so
                            ' layer 1 is the first examined. On a tie, the lower layer is moved
                            ' down 0.1. Example: two layers at EL 10 leave the second at 9.9.
                            If P3.Borings(I).MyLayers(Index).EL = P3.Borings(I).MyLayers(Index + 1).EL Then
                                P3.Borings(I).MyLayers(Index + 1).EL -= 0.1
                                tempECHO = tempECHO & "Layer with identical elevations found in boring " & P3.Borings(I).Name & ", moved layer " & Index + 1 & " to EL. " & P3.Borings(I).MyLayers(Index + 1).EL & vbNewLine
                            End If

                        Next


                    End If
                Next

                J = P3.WallSections.GetUpperBound(0)
                For I = 0 To J

                    ' Only I-beam, tangent and secant pile sections that are reinforced and not
                    ' plain concrete are checked. Zero shear steel or a non-positive Sv in any
                    ' Diaphragm entry is only reported.
                    Select Case P3.WallSections(I).WallType
                        Case WallTypes.IBeamPile, WallTypes.TangentPile, WallTypes.SecantPile
                            If P3.WallSections(I).UseReinforcement = True And P3.WallSections(I).UsePlainConcrete = False Then
                                NumberOfWallElements2 = P3.WallSections(I).Diaphragm.GetUpperBound(0)
                                For J = 0 To NumberOfWallElements2
                                    If P3.WallSections(I).Diaphragm(J).Rv.Ast = 0 Then
                                        tempECHO = tempECHO & "Wall section " & P3.WallSections(I).Name & ", is reinforced concrete pile but has zero shear reinforcement. Issue not fixed please change." & vbNewLine
                                    End If
                                    If P3.WallSections(I).Diaphragm(J).Sv <= 0 Then
                                        tempECHO = tempECHO & "Wall section " & P3.WallSections(I).Name & ", is reinforced concrete pile but vertical spacing Sv of reinforcement is zero. Issue not fixed." & vbNewLine
                                    End If
                                Next
                            End If
                    End Select

                Next
            End If

            ' When there are no supports, Index is -1 and the loop does not run. The first tieback
            ' with WallIndexEnd = -1 sets BTemp and leaves the loop through jump35.
            Index = Supports.Count - 1

            For I = 0 To Index
                If Supports(I).Type = SupportType.Tieback Then
                    If Supports(I).WallIndexEnd = -1 Then
                        BTemp = True
                        GoTo jump35
                    End If
                End If
            Next

            'check soils with tiebacks

jump35:
            ' Soils with zero ultimate tieback bond are reported only when such a tieback was
            ' found above.
            If BTemp Then
                J = P3.Soils.Count - 1
                For I = 1 To J
                    If P3.Soils(I).Bond = 0 Then
                        tempECHO = tempECHO & "Soil " & P3.Soils(I).Name & ", has zero Ultimate bond resistance for tiebacks. please change." & vbNewLine
                    End If
                Next
            End If

            ' BTemp is cleared here; the soil-nail check that follows depends only on the nail
            ' count.
            BTemp = False
            'check soils with nails
            If SoilNails.Count <> 0 Then
                J = P3.Soils.Count - 1
                For I = 1 To J
                    If P3.Soils(I).BondNails = 0 Then
                        tempECHO = tempECHO & "Soil " & P3.Soils(I).Name & ", has zero Ultimate bond resistance for soil nails. Please change." & vbNewLine
                    End If
                Next
            End If
            Answer = ""
            ' Each Examine helper from here on returns text, or an empty string, that is appended
            ' in turn, so the report keeps the order in which the checks ran.
            Answer = ExamineWalerBeams(P3)
            If Answer <> "" Then
                tempECHO = tempECHO & Answer
            End If

            ' These two helpers take tempECHO directly and add their own findings to it, rather
            ' than returning a string.
            ExamineCustomWaterIntegrity(tempECHO)
            ExamineCustomSurfaceWaterSettings(tempECHO)
            Answer = ""
            Answer = ExamineSameXpointsStage()
            tempECHO = tempECHO & Answer


            Answer = ""
            Answer = ExamineSlaveElementSettings()
            tempECHO = tempECHO & Answer


            Answer = ""
            Answer = Examine2ndStageNumberOfStages()
            tempECHO = tempECHO & Answer


            Answer = ""
            Answer = ExamineSurcharges()
            tempECHO = tempECHO & Answer
            Answer = ""
            Answer = ExamineDSnlSameSurfaceZeroStage()
            tempECHO = tempECHO & Answer


            Answer = ""
            Answer = ExamineWallBottomAndModelDimensions(P3)
            tempECHO = tempECHO & Answer
        End Sub


    End Class

End Module
End Namespace
