' Writes OpenSees Tcl analysis commands, runs the solver, and reads its plain-text result files
' back into pile result records. The recording subs append lines to a script that must already be
' open as file number 1. RunTcl then runs OpenSees.exe on that script in its own folder and blocks
' until the solver exits. The get* readers then parse one whitespace-separated row per node or
' element from files in that folder and fill PYpileRES by row index, scaling translations with the
' project's conversion factors. The Pilegroup variants read numbered per-pile files that hold six
' values per node and twelve forces per element.
Imports System.IO
Imports PyPile_
Imports System.Windows.Forms
Imports System.Math
Imports DEEPEX2014.MOD_HelicalPileResults
Imports DEEPEX2014.MODprojectInfo

Namespace DEEPEX2014
Module OpenSeesOperator


    ''' <summary>
    ''' directoryUrl must end with a path separator, because the executable path is built by plain
    ''' concatenation; tclname is given without its extension. The call blocks until OpenSees exits.
    ''' A nonzero exit code is only shown in a message box and is not raised as an error.
    ''' </summary>
    Sub RunTcl(ByVal directoryUrl, ByVal tclname)
        Dim p As New ProcessStartInfo



        ' working directory


        p.FileName = directoryUrl + "OpenSees.exe"
        p.Arguments = tclname + ".tcl"
        ' set working director
        p.WorkingDirectory = directoryUrl
        p.WindowStyle = ProcessWindowStyle.Hidden

        Dim x As Process = Process.Start(p)
        x.WaitForExit()
        Dim retVal As Integer = x.ExitCode
        If retVal <> 0 Then
            MsgBox("Analysis - error code: " & retVal)
        End If
    End Sub

    ''' <summary>
    ''' Must be written to the script before closetime, which uses $start. For example, a start of
    ''' 1000 ms and an end of 3500 ms print 2.5 seconds.
    ''' </summary>
    Sub opentime()
        PrintLine(1, "set start [clock milliseconds]")
    End Sub

    Sub closetime()
        PrintLine(1, " set end   [clock milliseconds]")
        PrintLine(1, "set total_seconds [expr $end - $start]")
        PrintLine(1, "puts  [expr $total_seconds/1000.0]")

    End Sub

    ''' <summary>
    ''' Polls the WMI process list until no running process has a name that starts with name. Closed
    ''' starts True so the loop runs at least once. Each pass resets it to False and sets it back to
    ''' True on a match. The loop re-queries with no pause between passes, and both branches run the
    ''' same query.
    ''' </summary>
    Sub CheckifClosed(name)

        Dim objWMIService
        Dim Closed As Boolean = True
        Dim colItems
        Dim objItem

        Do While Closed

            Closed = False


            objWMIService = GetObject("winmgmts:  ")

            If Environment.Is64BitOperatingSystem Then
                colItems = objWMIService.InstancesOf("Win32_process")
                For Each objItem In colItems
                    ' Matches only process names that begin with name. name must be upper case,
                    ' because Name is upper-cased first.
                    If InStr(UCase(objItem.Name), name) = 1 Then
                        Closed = True
                        Exit For
                    End If
                Next
            Else
                colItems = objWMIService.InstancesOf("Win32_process")
                For Each objItem In colItems
                    If InStr(UCase(objItem.Name), name) = 1 Then
                        Closed = True
                        Exit For
                    End If

                Next
            End If


        Loop
    End Sub

    Sub recordStaticANalysis()



        ' Static stage: one step at load factor 1.0 with Newton. If that step fails, the script
        ' retries with KrylovNewton and then with Broyden. The final $ok is written to
        ' ExitCode.txt for getExitCode. loadConst then holds these loads constant and resets time
        ' to zero, so a later pushover starts from this state.
        PrintLine(1, "test NormUnbalance 1.e-3 500 0;")
        PrintLine(1, "constraints Transformation")
        PrintLine(1, "numberer RCM")
        PrintLine(1, "system SparseSYM")
        PrintLine(1, "algorithm Newton")
        PrintLine(1, "integrator LoadControl 1.0")
        PrintLine(1, "analysis Static")
        PrintLine(1, "set ok [analyze 1];")
        PrintLine(1, " if {$ok != 0} {")
        PrintLine(1, "if {$ok != 0} {")
        PrintLine(1, "algorithm KrylovNewton")
        PrintLine(1, "set ok [analyze 1]")
        PrintLine(1, "};")
        PrintLine(1, "if {$ok != 0} {")
        PrintLine(1, "algorithm Broyden 8")
        PrintLine(1, "set ok [analyze 1 ]")
        PrintLine(1, "};")
        PrintLine(1, "}; ")
        PrintLine(1, "set ExitCode  [ open ""ExitCode.txt"" w+]")
        PrintLine(1, "puts $ExitCode  $ok")
        PrintLine(1, "close $ExitCode")
        PrintLine(1, "loadConst -time 0.0")
    End Sub
    ''' <summary>
    ''' Pushover by displacement control. DispHist.out lists total target displacements, and each
    ''' step applies the difference from the previous target. For example, 0.01 0.03 gives
    ''' increments of 0.01 and then 0.02. Pattern 2 applies a unit reference load in DOF 1 at the
    ''' control node, so its tag must differ from earlier patterns.
    ''' </summary>
    Sub recordPushoverANalysis(ByVal ControlNodeid, ByVal ControlDOf, ByVal idstart, ByVal idfinish, ByVal numofSteps)


        PrintLine(1, "set IDctrlNode " & ControlNodeid) ' node where displacement is read for displacement control
        PrintLine(1, "set IDctrlDOF " & ControlDOf) ' degree of freedom: 1 = x, 2 = y, etc
        PrintLine(1, "set filename ""DispHist.out""")
        PrintLine(1, "set dispID [open $filename r];")
        PrintLine(1, "set disp_hist [read $dispID]")
        PrintLine(1, "close $dispID")
        PrintLine(1, "set lengthDisp [llength $disp_hist]")
        PrintLine(1, "")
        PrintLine(1, "pattern Plain 2 Linear {; ")
        PrintLine(1, "load $IDctrlNode 1 0.0 0.0")
        PrintLine(1, "}")
        PrintLine(1, "")

        PrintLine(1, "constraints Transformation;" & vbTab & vbTab)
        PrintLine(1, "numberer RCM")
        PrintLine(1, "system SparseGeneral -piv")
        PrintLine(1, "set Tol 1.e-10;                        ")
        PrintLine(1, "set maxNumIter 6;              ")
        PrintLine(1, "set printFlag 0; ")
        ' Tol, maxNumIter and TestType are used only by the first fallback. After that fallback
        ' runs, the test stays as EnergyIncr with 6 iterations for every later step, in place of
        ' the NormUnbalance test set on the next line.
        PrintLine(1, "set TestType EnergyIncr ;" & vbTab)
        PrintLine(1, "test NormUnbalance 1.e-4 1000 0;")
        PrintLine(1, "set algorithmType NewtonLineSearch")

        PrintLine(1, "algorithm $algorithmType;        ")
        PrintLine(1, "")
        PrintLine(1, "set zeroD 0")
        PrintLine(1, "set D0 0.0")
        PrintLine(1, "set fid 1")
        PrintLine(1, "foreach Dstep $disp_hist {")
        PrintLine(1, "set D1 $Dstep")
        PrintLine(1, "set Dincr [expr $D1 - $D0]")
        PrintLine(1, "integrator DisplacementControl $IDctrlNode $IDctrlDOF $Dincr")
        PrintLine(1, "analysis Static")

        PrintLine(1, "# ----------------------------------------------first analyze command------------------------")
        PrintLine(1, "set ok [analyze 1]")

        PrintLine(1, "# ----------------------------------------------if convergence failure-------------------------")
        ' The fallbacks run in order (Newton with initial stiffness, Broyden, then a line search
        ' with 0.8), and each one is tried only if the previous one still failed.
        PrintLine(1, "if {$ok != 0} {")

        PrintLine(1, "# if analysis fails, we try some other stuff")
        PrintLine(1, "if {$ok != 0} {")
        PrintLine(1, "test NormDispIncr $Tol 2000 0")
        PrintLine(1, "algorithm Newton -initial")
        PrintLine(1, "set ok [analyze 1]")
        PrintLine(1, "test $TestType $Tol $maxNumIter 0")
        PrintLine(1, "algorithm $algorithmType")
        PrintLine(1, "}")


        PrintLine(1, "if {$ok != 0} {")
        PrintLine(1, "algorithm Broyden 8")
        PrintLine(1, "set ok [analyze 1 ]")
        PrintLine(1, "algorithm $algorithmType")
        PrintLine(1, "}")

        PrintLine(1, "if {$ok != 0} {")
        PrintLine(1, "algorithm NewtonLineSearch 0.8")
        PrintLine(1, "set ok [analyze 1]")
        PrintLine(1, "algorithm $algorithmType")
        PrintLine(1, "}")

        PrintLine(1, "if {$ok != 0} {")
        ' Stops the script at the first step that none of the algorithms can solve, so stressPile
        ' files exist only for the steps already completed.
        PrintLine(1, "return -1")
        PrintLine(1, "}; # end if")


        PrintLine(1, "}; # end if")


        PrintLine(1, "set D0 $D1; # move to next step")
        PrintLine(1, "set stressPile  [ open ""stressPile$fid.txt"" w+]")
        ' Element ids run from idstart up to idfinish − 1, because the upper bound is exclusive.
        ' Each step writes its own file, numbered stressPile1, stressPile2 and so on, which
        ' getPushoverFY reads back by the same numbering.
        PrintLine(1, "for {set i " & idstart & "} {$i < " & idfinish & "} {incr i} {")
        PrintLine(1, "puts $stressPile [eleResponse $i  localForces]")
        PrintLine(1, "}")
        PrintLine(1, "close $stressPile")
        PrintLine(1, "set fid [expr {$fid+1}];")
        PrintLine(1, "}; # end Dstep")
        PrintLine(1, "")

    End Sub


    Sub getDisplacements(ByVal url As String, ByRef stress As StressPoint, ByVal angle As Single, ByRef MyI As ProjectInformation)
        Dim URLdisp As String = url & "disp.txt"



        Dim myreader As New System.IO.StreamReader(URLdisp)
        Dim linee As String()

        Dim I As Integer = 0
        Do While myreader.EndOfStream = False

            ' Runs of spaces produce empty entries, which RemoveEmptyEntries drops, so columns are
            ' counted by value and not by position in the line.
            linee = myreader.ReadLine().Split(New String() {" ", "   "}, StringSplitOptions.RemoveEmptyEntries) 'legge la linea corrente del file

            If angle = 0 Then
                stress.PYpileRES(I).DX = CDbl(linee(0))
                stress.PYpileRES(I).DZ = CDbl(linee(1))
                stress.PYpileRES(I).RY = CDbl(linee(2))


                stress.PYpileRES(I).DX *= MyI.ConvLD
                stress.PYpileRES(I).DZ *= MyI.ConvLD

                I += 1
            Else

                ' The angle is in degrees; times 2π/360 it becomes radians. At 0 this reduces to
                ' the first branch. At 90, DX takes the second column and DZ the negated first.
                stress.PYpileRES(I).DX = CDbl(linee(0)) * Cos(angle * 2 * PI / 360.0) + CDbl(linee(1)) * Sin(angle * 2 * PI / 360)
                ' For example, at 30 degrees (cos 0.866, sin 0.5), the columns 2 and 1 give DX =
                ' 2.232 and DZ = −0.134.
                stress.PYpileRES(I).DZ = CDbl(linee(1)) * Cos(angle * 2 * PI / 360.0) - CDbl(linee(0)) * Sin(angle * 2 * PI / 360)
                stress.PYpileRES(I).RY = CDbl(linee(2))

                stress.PYpileRES(I).DX *= MyI.ConvLD
                stress.PYpileRES(I).DZ *= MyI.ConvLD

                I += 1
            End If
        Loop
        myreader.Dispose()


    End Sub


    ''' <summary>
    ''' The first column of stressPY.txt is a spring force per node. Dividing it by that node's
    ''' ProjectionLength gives a reaction per unit length: for example, 12 over 0.5 gives 24. nodes
    ''' must line up with the file rows, and a ProjectionLength of zero yields an infinite or NaN
    ''' value rather than an error.
    ''' </summary>
    Function getPYstress(ByVal url As String, ByRef stress As StressPoint, ByRef nodes As List(Of meshNodePY))


        Dim URLdisp As String = url & "/stressPY.txt"
        Dim myreader As New System.IO.StreamReader(URLdisp)
        Dim linee As String()

        Dim I As Integer = 0
        Do While myreader.EndOfStream = False
            linee = myreader.ReadLine().Split(New String() {" ", "   "}, StringSplitOptions.RemoveEmptyEntries) 'legge la linea corrente del file
            stress.PYpileRES(I).HReaction_XX = CDbl(linee(0)) / nodes(I).ProjectionLength
            stress.PYpileRES(I).FReaction_XX = CDbl(linee(0))
            I += 1
        Loop
        myreader.Dispose()

    End Function

    Function getPileStress(ByVal url As String, ByRef stress As StressPoint)


        Dim URLdisp As String = url & "/stressPile.txt"
        Dim myreader As New System.IO.StreamReader(URLdisp)
        Dim linee As String()

        Dim I As Integer = 0
        Do While myreader.EndOfStream = False
            linee = myreader.ReadLine().Split(New String() {" ", "   "}, StringSplitOptions.RemoveEmptyEntries) 'legge la linea corrente del file
            stress.PYpileRES(I).Paxial = CDbl(linee(0))
            stress.PYpileRES(I).PaxialBot = -CDbl(linee(3))

            stress.PYpileRES(I).MBOT_XX = CDbl(linee(2))
            stress.PYpileRES(I + 1).MTOP_XX = -CDbl(linee(5))
            stress.PYpileRES(I).VBOT_XX = CDbl(linee(1))
            stress.PYpileRES(I + 1).VTOP_XX = -CDbl(linee(4))

            I += 1
        Loop
        myreader.Dispose()
    End Function
    ''' <summary>
    ''' PushoverOut.out rows hold force and displacement, and the displacement is divided by ConvDX.
    ''' The loop over j expects one stressPile file for each entry of PY; a missing file raises an
    ''' exception.
    ''' </summary>
    Sub getPushoverFY(ByVal url As String, ByRef PY() As LateralPilePushOverResult)


        Dim FileINVControllo As String = url & "PushoverOut.out"
        Dim myreader As New System.IO.StreamReader(FileINVControllo)
        Dim linee As String()

        Dim I As Integer = 0
        Do While myreader.EndOfStream = False
            linee = myreader.ReadLine().Split(New String() {" ", "   "}, StringSplitOptions.RemoveEmptyEntries) 'legge la linea corrente del file
            PY(I).Fx = CDbl(linee(0))
            PY(I).DX = CDbl(linee(1)) / MOD_3D_Project.Project3D.GeneralInfo.ConvDX
            I += 1
        Loop
        myreader.Dispose()

        For j = 1 To PY.Length
            FileINVControllo = url & "stressPile" & j & ".txt"
            Dim myreader2 As New System.IO.StreamReader(FileINVControllo)

            ' Keeps the signed end moment with the largest magnitude over all elements of a step.
            ' For example, moments 3, −5 and 4 give −5. Because the comparison is strict, a tie
            ' keeps the earlier value.
            Dim Mmax As Single = 0
            Do While myreader2.EndOfStream = False
                linee = myreader2.ReadLine().Split(New String() {" ", "   "}, StringSplitOptions.RemoveEmptyEntries) 'legge la linea corrente del file

                If Abs(CSng(linee(2))) > Math.Abs(Mmax) Then
                    Mmax = CSng(linee(2))
                End If
                If Abs(CSng(linee(5))) > Math.Abs(Mmax) Then
                    Mmax = CSng(linee(5))
                End If

            Loop
            PY(j - 1).M = Mmax


            myreader2.Dispose()
        Next

    End Sub

    ''' <summary>
    ''' Reads the per-pile file disp&lt;index&gt;.txt with six values per node: three translations
    ''' and three rotations. Only the translations are scaled by ConvLD.
    ''' </summary>
    Sub getDisplacementsPilegroup(ByVal index As Integer, ByVal url As String, ByRef stress As StressPoint, ByVal angle As Single, ByRef MyI As ProjectInformation)
        Dim URLdisp As String = url & "disp" & index & ".txt"



        Dim myreader As New System.IO.StreamReader(URLdisp)
        Dim linee As String()

        Dim I As Integer = 0
        Do While myreader.EndOfStream = False

            linee = myreader.ReadLine().Split(New String() {" ", "   "}, StringSplitOptions.RemoveEmptyEntries) 'legge la linea corrente del file

            If angle = 0 Then
                stress.PYpileRES(I).DX = CDbl(linee(0))
                stress.PYpileRES(I).DY = CDbl(linee(1))
                stress.PYpileRES(I).DZ = CDbl(linee(2))
                stress.PYpileRES(I).RX = CDbl(linee(3))
                stress.PYpileRES(I).RY = CDbl(linee(4))
                stress.PYpileRES(I).RZ = CDbl(linee(5))


                stress.PYpileRES(I).DX *= MyI.ConvLD
                stress.PYpileRES(I).DY *= MyI.ConvLD
                stress.PYpileRES(I).DZ *= MyI.ConvLD

                I += 1
            Else

                ' Combines columns 0 and 2 using the angle; DY is
                ' unchanged.
                stress.PYpileRES(I).DX = CDbl(linee(0)) * Cos(angle * 2 * PI / 360.0) + CDbl(linee(2)) * Sin(angle * 2 * PI / 360)
                stress.PYpileRES(I).DY = CDbl(linee(1))
                stress.PYpileRES(I).DZ = CDbl(linee(2)) * Cos(angle * 2 * PI / 360.0) - CDbl(linee(0)) * Sin(angle * 2 * PI / 360)
                stress.PYpileRES(I).RX = CDbl(linee(3))
                stress.PYpileRES(I).RY = CDbl(linee(4))
                stress.PYpileRES(I).RZ = CDbl(linee(5))

                stress.PYpileRES(I).DX *= MyI.ConvLD
                stress.PYpileRES(I).DY *= MyI.ConvLD

                stress.PYpileRES(I).DZ *= MyI.ConvLD

                I += 1
            End If
        Loop
        myreader.Dispose()


    End Sub


    ''' <summary>
    ''' Reads stressPY&lt;index&gt;.txt for one pile in the same way as getPYstress, with the same
    ''' alignment requirement on nodes.
    ''' </summary>
    Function getPYstressPilegroup(ByVal index As Integer, ByVal url As String, ByRef stress As StressPoint, ByRef nodes As List(Of meshNodePY))


        Dim URLdisp As String = url & "/stressPY" & index & ".txt"
        Dim myreader As New System.IO.StreamReader(URLdisp)
        Dim linee As String()

        Dim I As Integer = 0
        Do While myreader.EndOfStream = False
            linee = myreader.ReadLine().Split(New String() {" ", "   "}, StringSplitOptions.RemoveEmptyEntries) 'legge la linea corrente del file
            stress.PYpileRES(I).HReaction_XX = CDbl(linee(0)) / nodes(I).ProjectionLength
            stress.PYpileRES(I).FReaction_XX = CDbl(linee(0))

            I += 1
        Loop
        myreader.Dispose()

    End Function

    ''' <summary>
    ''' Each row holds twelve local forces, six per end. The code takes columns 0, 1 and 5 at end i
    ''' and 6, 7 and 11 at end j. End-j values are negated, as in getPileStress, and go to point
    ''' I+1.
    ''' </summary>
    Function getPileStressPilegroup(ByVal index As Integer, ByVal url As String, ByRef stress As StressPoint)


        Dim URLdisp As String = url & "/stressPile" & index & ".txt"
        Dim myreader As New System.IO.StreamReader(URLdisp)
        Dim linee As String()

        Dim I As Integer = 0
        Do While myreader.EndOfStream = False
            linee = myreader.ReadLine().Split(New String() {" ", "   "}, StringSplitOptions.RemoveEmptyEntries) 'legge la linea corrente del file
            stress.PYpileRES(I).Paxial = CDbl(linee(0))
            stress.PYpileRES(I).PaxialBot = -CDbl(linee(6))

            stress.PYpileRES(I).MBOT_XX = CDbl(linee(5))
            stress.PYpileRES(I + 1).MTOP_XX = -CDbl(linee(11))
            stress.PYpileRES(I).VBOT_XX = CDbl(linee(1))
            stress.PYpileRES(I + 1).VTOP_XX = -CDbl(linee(7))

            I += 1
        Loop
        myreader.Dispose()
    End Function

    ''' <summary>
    ''' Reads the $ok value written by the static-analysis script. The last line read is the one
    ''' returned, and its text is converted implicitly to Integer, so non-numeric text raises an
    ''' exception. An empty file leaves CodeError at 0, which means no message and a return value of
    ''' 0.
    ''' </summary>
    Function getExitCode(ByVal url As String) As Integer


        Dim URLdisp As String = url & "ExitCode.txt"
        Dim myreader As New System.IO.StreamReader(URLdisp)

        Dim linee As String
        Dim I As Integer = 0
        Dim CodeError As Integer


        Do While myreader.EndOfStream = False
            linee = myreader.ReadLine() 'legge la linea corrente del file

            CodeError = linee
            I += 1
        Loop
        myreader.Dispose()
        If CodeError <> 0 Then
            MsgBox("Lateral pile analysis error (foundation piles) " & CodeError & ": ''the System failed to converge. Lateral Analysis has not been completed''. ", MsgBoxStyle.Critical, MyProgName & ":  Analysis not converged")
        End If

        Return CodeError
    End Function
End Module
End Namespace
