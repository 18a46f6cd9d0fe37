' Writes hydrostatic water-pressure traction records for soil elements, has each wall write its
' steady-state records, and runs the external FEM engine before turning its exit code into stage
' flags. The traction routine tests the element's three edges in a fixed order: N1–N2, then N1–N3,
' then N2–N3. It writes at most one "Traction" line, for the first edge that lies on the given
' surface and has at least one end strictly below the stage water table. The two recording
' procedures only write lines through the WriteLine method of the output object they are handed.
' RunAnalysis blocks until the engine exits and only then rewrites the calculated and results
' flags of every wall's stages.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports vb6 = DEEPEX2014.ModuleDeclarations
Namespace DEEPEX2014
Partial Friend Class systematicInteractor
    ''' <summary>
    ''' A traction line holds 1-based element number, then two Y values per edge for edges 1–3, then
    ''' two X values per edge; partly submerged edges append two fractions per edge marking the
    ''' loaded stretch. Edges with both ends at or above the water table write nothing, and the next
    ''' edge is tried.
    ''' </summary>
    Sub recordhydrostaticsoilsurface(ByVal rhog As Double, ByVal stg As Integer, ByVal StageWaterTable As FEsurfaces, ByVal surface As FEsurfaces, ByVal soilid As Integer, ByVal outputfile As Object)
        Dim soilxi As Double
        Dim soilxf As Double
        Dim soilyi As Double
        Dim soilyf As Double
        Dim xiwatertable As Double
        Dim xfwatertable As Double
        Dim Y1 As Double
        Dim y2 As Double
        Dim angle As Double
        Dim g1pX As Double
        Dim g1pY As Double
        Dim g2pX As Double
        Dim g2pY As Double
        Dim lambda As Double
        ' With water plugged on the right and a lining in use, elements whose centroid x lies
        ' strictly between the first wall and the second wall (or the right boundary when there is
        ' one wall) get no water load at all.
        If DS.Stages(stg).WaterIsPluggedRight = True AndAlso walls.Count > 0 Then
            Dim waterybeg As Double = walls(0).xwI
            Dim rightpp As Double = right
            If walls.Count > 1 Then rightpp = walls(1).xwI
            If DS.Staging(0).S(stg).Water.UseLining = True Then
                If SoilElements(soilid).xc > Math.Min(waterybeg, rightpp) Then
                    If SoilElements(soilid).xc < Math.Max(waterybeg, rightpp) Then
                        Exit Sub
                    End If
                End If
            End If
        End If

        ' The edge's ends are ordered left to right so that xi/yi is the left end, which the
        ' surface and water-table lookups below take with flag 1 and the right end with flag 0.
        If SoilElements(soilid).N1.x < SoilElements(soilid).N2.x Then
            soilxi = SoilElements(soilid).N1.x
            soilxf = SoilElements(soilid).N2.x
            soilyi = SoilElements(soilid).N1.y
            soilyf = SoilElements(soilid).N2.y
        Else
            soilxi = SoilElements(soilid).N2.x
            soilxf = SoilElements(soilid).N1.x
            soilyi = SoilElements(soilid).N2.y
            soilyf = SoilElements(soilid).N1.y
        End If
        ' Both ends must lie on the surface; And evaluates both calls even when the first is
        ' False.
        If surface.isonSurface(soilxi, soilyi, 1) And surface.isonSurface(soilxf, soilyf, 0) Then
            xiwatertable = StageWaterTable.getY(soilxi, 1)
            xfwatertable = StageWaterTable.getY(soilxf, 0)
            ' Both ends below the table: a full trapezoidal load.
            If soilyi < xiwatertable And soilyf < xfwatertable Then
                ' Pressure is depth below the table times rhog, negative when submerged; e.g.
                ' soilyi = 2, table at 5, rhog = 10 gives Y1 = -30.
                Y1 = (soilyi - xiwatertable) * rhog
                y2 = (soilyf - xfwatertable) * rhog
                ' Negated slope angle of the edge; a vertical edge gives an infinite slope, which
                ' Atan maps to ±π/2, while coincident ends give NaN.
                angle = -Math.Atan((soilyf - soilyi) / (soilxf - soilxi))
                g1pX = Y1 * Math.Cos(angle)
                g1pY = Y1 * Math.Sin(angle)
                g2pX = y2 * Math.Cos(angle)
                g2pY = y2 * Math.Sin(angle)
                ' If the left end is the element's N1, values go in N1→N2 order; otherwise both
                ' pairs are swapped so they still follow the element's own node order.
                If soilxi = SoilElements(soilid).N1.x And soilyi = SoilElements(soilid).N1.y Then
                    outputfile.WriteLine("Traction " & "" & soilid + 1 & " " & g1pY & " " & g2pY & " 0 0 0 0 " & g1pX & " " & g2pX & " 0 0 0 0 ")
                Else
                    outputfile.WriteLine("Traction " & "" & soilid + 1 & " " & g2pY & " " & g1pY & " 0 0 0 0 " & g2pX & " " & g1pX & " 0 0 0 0 ")
                End If
                Exit Sub
            ElseIf soilyi < xiwatertable And soilyf >= xfwatertable Then

                ' Left end submerged, right end dry: load falls from Y1 to zero, and Y1 is then
                ' reused as the start fraction 0 of the loaded stretch.
                Y1 = (soilyi - xiwatertable) * rhog
                y2 = 0#
                angle = -Math.Atan((soilyf - soilyi) / (soilxf - soilxi))
                g1pX = Y1 * Math.Cos(angle)
                g1pY = Y1 * Math.Sin(angle)
                g2pX = 0#
                g2pY = 0#
                Y1 = 0#
                ' Sqrt of a square is an absolute value, so lambda = |depth at left| / |rise of
                ' edge|; e.g. yi = 0, yf = 4, table at 3 gives 0.75.
                lambda = Math.Sqrt((xiwatertable - soilyi) ^ 2) / Math.Sqrt((soilyf - soilyi) ^ 2)
                ' A flat edge makes the ratio above divide by zero, so lambda is recomputed from
                ' the two depths to the table instead.
                If soilyf = soilyi Then
                    lambda = 1 - (xiwatertable - soilyi) / (xiwatertable - soilyi - (xfwatertable - soilyf))
                End If

                If soilxi = SoilElements(soilid).N1.x And soilyi = SoilElements(soilid).N1.y Then
                    outputfile.WriteLine("Traction " & "" & soilid + 1 & " " & g1pY & " " & g2pY & " 0 0 0 0 " & g1pX & " " & g2pX & " 0 0 0 0 " & Y1 & " " & lambda & " 0 1 0 1 ")
                Else
                    ' When written in reversed node order the fraction pair is mirrored as 1 −
                    ' lambda and 1 − Y1, here 1 − lambda and 1.
                    outputfile.WriteLine("Traction " & "" & soilid + 1 & " " & g2pY & " " & g1pY & " 0 0 0 0 " & g2pX & " " & g1pX & " 0 0 0 0 " & 1 - lambda & " " & 1 - Y1 & " 0 1 0 1 ")
                End If
                Exit Sub
            ElseIf soilyi >= xiwatertable And soilyf < xfwatertable Then
                ' Left end dry, right end submerged: load rises from zero to y2; lambda becomes
                ' the start fraction and Y1 = 1 the end fraction.
                Y1 = 0#
                y2 = (soilyf - xfwatertable) * rhog
                angle = -Math.Atan((soilyf - soilyi) / (soilxf - soilxi))
                g1pX = 0#
                g1pY = 0#
                g2pX = y2 * Math.Cos(angle)
                g2pY = y2 * Math.Sin(angle)

                lambda = Math.Sqrt((xiwatertable - soilyi) ^ 2) / Math.Sqrt((soilyf - soilyi) ^ 2)
                Y1 = 1#
                If soilyf = soilyi Then
                    ' For a flat edge, lambda = −dI / (dF − dI) with dI, dF the depths to the
                    ' table at each end; e.g. dI = −1, dF = 2 gives 1/3, where the interpolated
                    ' depth reaches zero.
                    lambda = -(xiwatertable - soilyi) / (-(xiwatertable - soilyi) + (xfwatertable - soilyf))
                End If
                If soilxi = SoilElements(soilid).N1.x And soilyi = SoilElements(soilid).N1.y Then
                    outputfile.WriteLine("Traction " & "" & soilid + 1 & " " & g1pY & " " & g2pY & " 0 0 0 0 " & g1pX & " " & g2pX & " 0 0 0 0 " & lambda & " " & Y1 & " 0 1 0 1 ")
                Else
                    outputfile.WriteLine("Traction " & "" & soilid + 1 & " " & g2pY & " " & g1pY & " 0 0 0 0 " & g2pX & " " & g1pX & " 0 0 0 0 " & 1 - Y1 & " " & 1 - lambda & " 0 1 0 1 ")
                End If
                Exit Sub
            End If
        End If
        ' Second edge, N1–N3, reached only when the first edge wrote nothing; its values fill the
        ' second pair of Y and X slots.
        If SoilElements(soilid).N1.x < SoilElements(soilid).N3.x Then
            soilxi = SoilElements(soilid).N1.x
            soilxf = SoilElements(soilid).N3.x
            soilyi = SoilElements(soilid).N1.y
            soilyf = SoilElements(soilid).N3.y
        Else
            soilxi = SoilElements(soilid).N3.x
            soilxf = SoilElements(soilid).N1.x
            soilyi = SoilElements(soilid).N3.y
            soilyf = SoilElements(soilid).N1.y
        End If
        If surface.isonSurface(soilxi, soilyi, 1) And surface.isonSurface(soilxf, soilyf, 0) Then
            xiwatertable = StageWaterTable.getY(soilxi, 1)
            xfwatertable = StageWaterTable.getY(soilxf, 0)
            If soilyi < xiwatertable And soilyf < xfwatertable Then
                Y1 = (soilyi - xiwatertable) * rhog
                y2 = (soilyf - xfwatertable) * rhog
                angle = -Math.Atan((soilyf - soilyi) / (soilxf - soilxi))
                g1pX = Y1 * Math.Cos(angle)
                g1pY = Y1 * Math.Sin(angle)
                g2pX = y2 * Math.Cos(angle)
                g2pY = y2 * Math.Sin(angle)
                If soilxi = SoilElements(soilid).N1.x And soilyi = SoilElements(soilid).N1.y Then
                    ' Edge-2 layout: zeros for edge 1, the edge-2 pair, then zeros for edge 3, in
                    ' both the Y and X groups.
                    outputfile.WriteLine("Traction " & "" & soilid + 1 & " " & 0 & " " & 0 & " " & g1pY & " " & g2pY & " 0 0  0 0 " & g1pX & " " & g2pX & " 0 0 ")
                Else
                    outputfile.WriteLine("Traction " & "" & soilid + 1 & " " & 0 & " " & 0 & " " & g2pY & " " & g1pY & " 0 0  0 0 " & g2pX & " " & g1pX & " 0 0 ")
                End If
                Exit Sub
            ElseIf soilyi < xiwatertable And soilyf >= xfwatertable Then
                Y1 = (soilyi - xiwatertable) * rhog
                y2 = 0
                angle = -Math.Atan((soilyf - soilyi) / (soilxf - soilxi))
                g1pX = Y1 * Math.Cos(angle)
                g1pY = Y1 * Math.Sin(angle)
                g2pX = 0#
                g2pY = 0#
                Y1 = 0#
                lambda = Math.Sqrt((xiwatertable - soilyi) ^ 2) / Math.Sqrt((soilyf - soilyi) ^ 2)
                If soilyf = soilyi Then
                    lambda = 1 - (xiwatertable - soilyi) / (xiwatertable - soilyi - (xfwatertable - soilyf))
                End If
                If soilxi = SoilElements(soilid).N1.x And soilyi = SoilElements(soilid).N1.y Then
                    ' Fraction group here reads 0 1 for edge 1, the edge-2 pair, then 0 1 for edge
                    ' 3.
                    outputfile.WriteLine("Traction " & "" & soilid + 1 & " " & 0 & " " & 0 & " " & g1pY & " " & g2pY & " 0 0 0 0 " & g1pX & " " & g2pX & " 0 0 0 1 " & Y1 & " " & lambda & " 0 1 ")
                Else
                    outputfile.WriteLine("Traction " & "" & soilid + 1 & " " & 0 & " " & 0 & " " & g2pY & " " & g1pY & " 0 0 0 0 " & g2pX & " " & g1pX & " 0 0 0 1 " & 1 - lambda & " " & 1 - Y1 & " 0 1 ")
                End If
                Exit Sub
            ElseIf soilyi >= xiwatertable And soilyf < xfwatertable Then
                Y1 = 0#
                y2 = (soilyf - xfwatertable) * rhog
                angle = -Math.Atan((soilyf - soilyi) / (soilxf - soilxi))
                g1pX = 0#
                g1pY = 0#
                g2pX = y2 * Math.Cos(angle)
                g2pY = y2 * Math.Sin(angle)
                lambda = Math.Sqrt((xiwatertable - soilyi) ^ 2) / Math.Sqrt((soilyf - soilyi) ^ 2)
                Y1 = 1#
                If soilyf = soilyi Then
                    lambda = -(xiwatertable - soilyi) / (-(xiwatertable - soilyi) + (xfwatertable - soilyf))
                End If
                If soilxi = SoilElements(soilid).N1.x And soilyi = SoilElements(soilid).N1.y Then
                    outputfile.WriteLine("Traction " & "" & soilid + 1 & " " & 0 & " " & 0 & " " & g1pY & " " & g2pY & " 0 0 0 0 " & g1pX & " " & g2pX & " 0 0 0 1 " & lambda & " " & Y1 & " 0 1 ")
                Else
                    outputfile.WriteLine("Traction " & "" & soilid + 1 & " " & 0 & " " & 0 & " " & g2pY & " " & g1pY & " 0 0 0 0 " & g2pX & " " & g1pX & " 0 0 0 1 " & 1 - Y1 & " " & 1 - lambda & " 0 1 ")
                End If
                Exit Sub
            End If
        End If
        ' Third edge, N2–N3, tried last; its values occupy the last pair of each group.
        If SoilElements(soilid).N2.x < SoilElements(soilid).N3.x Then
            soilxi = SoilElements(soilid).N2.x
            soilxf = SoilElements(soilid).N3.x
            soilyi = SoilElements(soilid).N2.y
            soilyf = SoilElements(soilid).N3.y
        Else
            soilxi = SoilElements(soilid).N3.x
            soilxf = SoilElements(soilid).N2.x
            soilyi = SoilElements(soilid).N3.y
            soilyf = SoilElements(soilid).N2.y
        End If
        If surface.isonSurface(soilxi, soilyi, 1) And surface.isonSurface(soilxf, soilyf, 0) Then
            xiwatertable = StageWaterTable.getY(soilxi, 1)
            xfwatertable = StageWaterTable.getY(soilxf, 0)
            If soilyi < xiwatertable And soilyf < xfwatertable Then
                Y1 = (soilyi - xiwatertable) * rhog
                y2 = (soilyf - xfwatertable) * rhog
                angle = -Math.Atan((soilyf - soilyi) / (soilxf - soilxi))
                g1pX = Y1 * Math.Cos(angle)
                g1pY = Y1 * Math.Sin(angle)
                g2pX = y2 * Math.Cos(angle)
                g2pY = y2 * Math.Sin(angle)
                ' Orientation for this edge is judged from x alone: a left end at N2's x takes the
                ' N2→N3 order.
                If soilxi = SoilElements(soilid).N2.x Then
                    outputfile.WriteLine("Traction " & "" & soilid + 1 & " " & 0 & " " & 0 & " " & 0 & " " & 0 & " " & g1pY & " " & g2pY & " 0 0 0 0 " & g1pX & " " & g2pX)
                Else
                    outputfile.WriteLine("Traction " & "" & soilid + 1 & " " & 0 & " " & 0 & " " & 0 & " " & 0 & " " & g2pY & " " & g1pY & " 0 0 0 0 " & g2pX & " " & g1pX)
                End If
                Exit Sub
            ElseIf soilyi < xiwatertable And soilyf >= xfwatertable Then
                Y1 = (soilyi - xiwatertable) * rhog
                y2 = 0#
                angle = -Math.Atan((soilyf - soilyi) / (soilxf - soilxi))
                g1pX = Y1 * Math.Cos(angle)
                g1pY = Y1 * Math.Sin(angle)
                g2pX = 0#
                g2pY = 0#
                Y1 = 0#
                lambda = Math.Sqrt((xiwatertable - soilyi) ^ 2) / Math.Sqrt((soilyf - soilyi) ^ 2)
                If soilyf = soilyi Then
                    lambda = 1 - (xiwatertable - soilyi) / (xiwatertable - soilyi - (xfwatertable - soilyf))
                End If
                If soilxi = SoilElements(soilid).N2.x Then
                    ' Fraction group for edge 3 starts with 0 0 0 0 before the edge-3 pair.
                    outputfile.WriteLine("Traction " & "" & soilid + 1 & " " & 0 & " " & 0 & " " & 0 & " " & 0 & " " & g1pY & " " & g2pY & " 0 0 0 0 " & g1pX & " " & g2pX & " 0 0 0 0 " & Y1 & " " & lambda)
                Else
                    outputfile.WriteLine("Traction " & "" & soilid + 1 & " " & 0 & " " & 0 & " " & 0 & " " & 0 & " " & g2pY & " " & g1pY & " 0 0 0 0 " & g2pX & " " & g1pX & " 0 0 0 0 " & 1 - lambda & " " & 1 - Y1)
                End If
                Exit Sub
            ElseIf soilyi >= xiwatertable And soilyf < xfwatertable Then
                Y1 = 0#
                y2 = (soilyf - xfwatertable) * rhog
                angle = -Math.Atan((soilyf - soilyi) / (soilxf - soilxi))
                g1pX = 0#
                g1pY = 0#
                g2pX = y2 * Math.Cos(angle)
                g2pY = y2 * Math.Sin(angle)
                lambda = Math.Sqrt((xiwatertable - soilyi) ^ 2) / Math.Sqrt((soilyf - soilyi) ^ 2)
                Y1 = 1#
                If soilyf = soilyi Then
                    lambda = -(xiwatertable - soilyi) / (-(xiwatertable - soilyi) + (xfwatertable - soilyf))
                End If
                If soilxi = SoilElements(soilid).N2.x Then
                    outputfile.WriteLine("Traction " & "" & soilid + 1 & " " & 0 & " " & 0 & " " & 0 & " " & 0 & " " & g1pY & " " & g2pY & " 0 0 0 0 " & g1pX & " " & g2pX & " 0 0 0 0 " & lambda & " " & Y1)
                Else
                    outputfile.WriteLine("Traction " & "" & soilid + 1 & " " & 0 & " " & 0 & " " & 0 & " " & 0 & " " & g2pY & " " & g1pY & " 0 0 0 0 " & g2pX & " " & g1pX & " 0 0 0 0 " & 1 - Y1 & " " & 1 - lambda)
                End If
                Exit Sub
            End If
        End If

    End Sub

    ''' <summary>
    ''' Each wall writes its own steady-state records for the stage. The untyped ByRef parameters
    ''' are late-bound under Option Strict Off.
    ''' </summary>
    Sub recordStageSteadyState(ByRef stg, ByRef outputfile)
        Dim iw As Integer
        For iw = 0 To walls.Count - 1
            ' Water unit weight is the first staging entry's g scaled by the project's ConvG,
            ' paired with this stage's water table.
            walls.Item(iw).recordSteadyState(DS.Staging.Item(0).Water.g * DS.ProjectInfo.ConvG, Me.StageWaterTable.Item(stg), stg, outputfile)
        Next iw
    End Sub
    ''' <summary>
    ''' Runs FEMengine.exe synchronously in analysisUrl and then sets FEM_IsCalculated, IsCalculated
    ''' and FEM_ResultsAvailable on every stage of every wall in the DS passed in.
    ''' </summary>
    Public Sub RunAnalysis(ByVal nsection As Integer, ByVal analysisUrl As String, ByVal ModelUrl As String, ByVal PostProcessingUrl As String, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef FEMengineDIR As String, ByRef algorithm As Integer, ByRef combinealgos As Integer, ByRef onlyflow As Boolean, ByRef continueAnalysis As Boolean)
        Dim processStartInfo As New ProcessStartInfo
        processStartInfo.FileName = (FEMengineDIR & "FEMengine.exe").Replace("\"c, IO.Path.DirectorySeparatorChar) ' under Mono a "\" in the program's path moves its folder, where it looks for its libraries
        If onlyflow = True Then
            ' Arguments: quoted model and post-processing paths, algorithm, combinealgos, then an
            ' optional mode keyword.
            processStartInfo.Arguments = """" + ModelUrl + """ " + """" + PostProcessingUrl + """ " & algorithm & " " & combinealgos & " runOnlyFlow "
        Else
            If continueAnalysis Then
                ' Resuming starts at the first stage of the first wall not yet calculated.
                Dim stagetostart As Integer = 0
                For istg As Integer = 0 To DS.GetNumberOfStages
                    If DS.Staging.Item(0).S(istg).IsCalculated = False Then
                        stagetostart = istg + 1
                        Exit For
                    End If
                Next
                ' stagetostart − 1 is that stage's index; e.g. stages 0 and 1 done, stage 2 not,
                ' gives "RunFromStage 2". If all are calculated, stagetostart stays 0 and −1 is
                ' passed.
                processStartInfo.Arguments = """" + ModelUrl + """ " + """" + PostProcessingUrl + """ " & algorithm & " " & combinealgos & " RunFromStage " & stagetostart - 1
            Else
                processStartInfo.Arguments = """" + ModelUrl + """ " + """" + PostProcessingUrl + """ " & algorithm & " " & combinealgos
            End If

        End If
        ' Trailing backslashes are removed from the working directory.
        processStartInfo.WorkingDirectory = analysisUrl.TrimEnd("\"c)
        processStartInfo.WindowStyle = ProcessWindowStyle.Normal
        Dim femProcess As System.Diagnostics.Process = System.Diagnostics.Process.Start(processStartInfo)
        ' Blocks the caller until the engine exits; ExitCode is only readable after this.
        femProcess.WaitForExit()
        ' The arithmetic shift sign-extends the low byte, so codes 128–255 come back negative.
        Dim errcode As Integer = femProcess.ExitCode << 24 >> 24 ' the engine's code, read back as the signed byte a process status is on Linux (its -1 arrives as 255)
        femProcess.Dispose()
        ' An exit code of -1 marks every stage of every wall as calculated with results. Any other
        ' code n is the engine's stage that failed (its stage 0 is the greenfield, its stage n this
        ' section's stage n-1): stages 0 to n-2 are calculated, stage n-1 is not, yet
        ' FEM_ResultsAvailable is still set True for it (the engine writes its results); a failed
        ' greenfield (0) leaves every stage not calculated.
        If errcode = -1 Then
            ' Wall and stage loops run up to and including GetNumberOfWalls and GetNumberOfStages.
            For iw As Integer = 0 To DS.GetNumberOfWalls
                For istage As Integer = 0 To DS.GetNumberOfStages
                    DS.Staging.Item(iw).S(istage).FEM_IsCalculated = True
                    DS.Staging.Item(iw).S(istage).IsCalculated = DS.Staging.Item(iw).S(istage).FEM_IsCalculated
                    DS.Staging.Item(iw).S(istage).FEM_ResultsAvailable = True
                Next
            Next
        Else
            For iw As Integer = 0 To DS.GetNumberOfWalls
                For istage As Integer = 0 To DS.GetNumberOfStages
                    ' E.g. errcode = 3 makes stages 0–1 calculated and stages 0–2
                    ' results-available. errcode = 1 gives no calculated stage but results for
                    ' stage 0, and any negative code other than −1 sets neither flag on any stage.
                    DS.Staging.Item(iw).S(istage).FEM_IsCalculated = istage <= errcode - 2
                    DS.Staging.Item(iw).S(istage).IsCalculated = DS.Staging.Item(iw).S(istage).FEM_IsCalculated
                    DS.Staging.Item(iw).S(istage).FEM_ResultsAvailable = istage <= errcode - 1
                Next
            Next
        End If
    End Sub
End Class
End Namespace
