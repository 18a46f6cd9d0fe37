' Builds fragments of a text command script for a wall-and-soil analysis, each function returning
' its lines as a String that the caller appends to the script. PAR_ADD_NewNODE keeps a
' caller-owned array of node depths so each depth is emitted once as a NODE line.
' PAR_ADD_PRESCRIBED turns prescribed loads into "prescribe" lines, converting values by unit
' system and grouping consecutive active steps into ranges. PAR_GEN_NODES returns only a single
' "*" comment line, and PAR_Sample returns a fixed example script showing the same command layout.
Imports DEEPEX2014.MOD_LineLoads
Imports DEEPEX2014.MOD_StripSurcharges
Imports DEEPEX2014.MOD_PrescribedConditions
Imports DEEPEX2014.MOD_WallTemplate
Imports DEEPEX2014.MODprojectInfo


Namespace DEEPEX2014
Partial Module MOD_PARATIE

    Function PAR_GEN_NODES(ByRef SR As List(Of Surcharge), ByRef LP As List(Of LineLoad), nST As Int32, ByRef PR As List(Of PrescribedLoad), Windex As Int32, Wname As String, ByRef MyW As WallInstance) As String
        Dim mycmd As String = ""
        Dim myAddNode As String = ""
        Dim myInx() As Int32
        Dim myNZ() As Double
        Dim myZ As Double
        Dim myindex As Int32 = -1

        ' mycmd is still empty at this point, so the result is always the one-line "*" comment.
        If mycmd = "" Then mycmd = "*" & vbCrLf
        Return mycmd
    End Function

    ''' <summary>
    ''' Appends Z to myNZ and returns its NODE line, or returns "" when Z is already present; myNZ
    ''' is ByRef so the caller's array grows between calls.
    ''' </summary>
    Function PAR_ADD_NewNODE(ByRef Z As Double, ByRef myNZ() As Double, ByRef Wname As String) As String
        Dim myadd As String = ""
        Dim myindex As Int32, N2 As Int32
        Dim myOK As Boolean

        Try
            ' GetUpperBound throws when myNZ is Nothing, which sends control to the Catch block
            ' that starts the list.
            N2 = myNZ.GetUpperBound(0)
            myOK = True
            'check that this z is not already in the list
            For myindex = 0 To N2
                ' Matching is exact Double equality, so depths differing only by rounding both get
                ' nodes.
                If myNZ(myindex) = Z Then
                    myOK = False
                    ' Exit Try skips the append, leaving myadd empty so a duplicate depth adds no
                    ' line.
                    Exit Try
                End If
            Next

            ' The new node number is its array index, e.g. myNZ = {0, -2.5} and Z = -5 gives {0,
            ' -2.5, -5} and "NODE 2 <Wname> -5".
            N2 = N2 + 1
            ReDim Preserve myNZ(N2)
            myNZ(N2) = Z
            myadd = "NODE " & N2 & " " & Wname & " " & Z & vbCrLf
        Catch ex As Exception
            ' Any exception restarts the list with Z as node 0, since ReDim Preserve to bound 0
            ' keeps only one slot and it is overwritten.
            N2 = 0
            ReDim Preserve myNZ(0)
            myNZ(0) = Z
            myadd = "NODE " & N2 & " " & Wname & " " & Z & vbCrLf
        End Try

        PAR_ADD_NewNODE = myadd
    End Function

    ''' <summary>
    ''' Returns one "prescribe" line per contiguous run of active steps for each load, or "" for an
    ''' empty list; any exception ends the loop and returns the lines built so far.
    ''' </summary>
    Function PAR_ADD_PRESCRIBED(ByRef PR As List(Of PrescribedLoad), ByRef Wnames() As String, MyU As Int32, ByRef MyI As ProjectInformation) As String
        'NOTE: in the DE project the input is in its original units, for each U=1 -> Length unit  U=2 -> force per unit thickness
        'NOTE: in paratie the input is instead in units L, and kN/m, here conversion is needed at runtime
        'NOTE: new format introduced with paratie 6.2 86.02

        'standard paratie signs for prescribed loads: U is displacement, H is normal total stress, S total shear stress
        '(e.g. S is positive if the resultant force on the wall face is upward, H is positive if the resultant force on the wall face is perpendicular to the face and directed away from the soil mass)
        'so: SIDE=1 is like HA, SIDE=2 is like SB
        '    SIDE=3 is like HB, SIDE=4 is like SA

        Dim myprescr As String = ""
        Dim myStype As String = ""
        ' Divisor applied to each load value before it is written.
        Dim myvcnv As Double = -1
        Try
            Dim Npr As Int32
            Dim myindex As Int32
            Dim N1 As Int32, N2 As Int32, myInxA As Int32, myInxS As Int32

            Npr = PR.Count - 1
            ' An empty list returns at once, so PR.Item(0) below is only read when at least one
            ' load exists.
            If Npr < 0 Then Return ""

            ' The step count is read from the first load only, so every load's IsActive array must
            ' have at least this many entries.
            N1 = PR.Item(0).IsActive.GetUpperBound(0)


            For myindex = 0 To Npr
                With PR.Item(myindex)
                    ' Direction 3 loads are never written.
                    If .iDIR = 3 Then GoTo nextprint

                    ' Type 0 writes "REL" and type 1 writes "ABS" as the last keyword before the
                    ' step range.
                    Select Case .Type
                        Case 0
                            myStype = "REL"
                        Case 1
                            myStype = "ABS"
                    End Select

                    Select Case .iDIR
                        Case 1
                            ' Direction 1 uses the project conversion factor and direction 2 is
                            ' written unscaled, unless MyU below overrides it.
                            myvcnv = MyI.ConvLD
                        Case 2
                            myvcnv = 1
                    End Select
                    ' MyU 1 and 2 replace the divisor for direction 1 with fixed 12 and 100, e.g.
                    ' MyU = 2 and VAL = 5 writes 0.05; other MyU values keep the factor chosen
                    ' above.
                    Select Case MyU
                        Case 1
                            Select Case .iDIR
                                Case 1
                                    myvcnv = 12
                                Case 2
                                    myvcnv = 1
                            End Select
                        Case 2
                            Select Case .iDIR
                                Case 1
                                    myvcnv = 100
                                Case 2
                                    myvcnv = 1
                            End Select
                    End Select

                    ' myInxA marks the first active step of the current run and myInxS its last,
                    ' -1 meaning not yet found.
                    myInxA = -1
                    myInxS = -1
                    ' With IsActive = {F,T,T,F,T} and N1 = 4, the run 1..2 closes at step 3 and
                    ' writes steps "2 3", then step 4 opens and closes at N1, writing "5 5".
                    For N2 = 0 To N1
                        If .IsActive(N2) And myInxA < 0 Then myInxA = N2
                        If myInxA >= 0 Then
                            ' The first inactive step after a run closes it at the previous step.
                            If (Not .IsActive(N2)) Then myInxS = N2 - 1
                            ' A run still active at the last step closes there, otherwise it would
                            ' never be written.
                            If .IsActive(N2) And N2 = N1 Then myInxS = N1
                        End If
                        If myInxA >= 0 And myInxS >= 0 Then
                            ' Step indexes are written 1-based, and WallIndex selects the wall
                            ' name from Wnames.
                            myprescr += "prescribe " & Wnames(.WallIndex) & " " & .Z & " " & .iDIR & " " & .VAL / myvcnv & " " & myStype & " " & myInxA + 1 & " " & myInxS + 1 & vbCrLf
                            ' Resetting both markers lets a later run of the same load produce its
                            ' own line.
                            myInxA = -1
                            myInxS = -1
                        End If
                    Next
                End With
nextprint:
            Next
        Catch ex As Exception

        End Try

        Return myprescr
    End Function
    ''' <summary>
    ''' Returns a fixed example script, with units, wall, soil, prescribe lines in the format
    ''' PAR_ADD_PRESCRIBED writes, material, beam, one soil layer and ten construction steps.
    ''' </summary>
    Function PAR_Sample() As String
        Dim mycmd As String = ""

        mycmd += "* Paratie for Windows version 6.2 " & vbCrLf
        mycmd += "* Filename= <c:\program files\ceas\paratie6.2\samples\boston  blue  clay\c1_bostonblueclay-26-4000-5_hist00.d>  Date= 09/Jan/07 12:40:33" & vbCrLf
        mycmd += "* project with run time parameters" & vbCrLf
        mycmd += "* Force=kN Lenght=m" & vbCrLf
        mycmd += "*" & vbCrLf
        mycmd += "units m kN" & vbCrLf
        mycmd += "title History 0 - PROPPED CANTILEVER IN BOSTON BLUE CLAY   ." & vbCrLf
        mycmd += "delta 0.25" & vbCrLf
        mycmd += "option param itemax 400" & vbCrLf
        mycmd += " " & vbCrLf
        mycmd += "wall LeftWall 0 -40 0" & vbCrLf
        mycmd += "*" & vbCrLf
        mycmd += "soil UHLeft LeftWall -40 0 1 0" & vbCrLf
        mycmd += "soil DHLeft LeftWall -40 0 2 180" & vbCrLf
        mycmd += "*" & vbCrLf
        ' Same field order as generated lines: wall, depth, direction, value, REL/ABS, first and
        ' last active step.
        mycmd += "prescribe LeftWall 0 1 0 REL 3 10" & vbCrLf
        mycmd += "prescribe LeftWall -2.5 1 0 REL 3 10" & vbCrLf
        mycmd += "prescribe LeftWall -5 1 0 REL 4 10" & vbCrLf
        mycmd += "prescribe LeftWall -7.5 1 0 REL 5 10" & vbCrLf
        mycmd += "prescribe LeftWall -10 1 0 REL 6 10" & vbCrLf
        mycmd += "prescribe LeftWall -12.5 1 0 REL 7 10" & vbCrLf
        mycmd += "prescribe LeftWall -15 1 0 REL 8 10" & vbCrLf
        mycmd += "prescribe LeftWall -17.5 1 0 REL 9 10" & vbCrLf
        mycmd += "prescribe LeftWall -20 1 0 REL 10 10" & vbCrLf
        mycmd += "*" & vbCrLf
        mycmd += "material concrete 2.3E+007" & vbCrLf
        mycmd += "*" & vbCrLf
        mycmd += "beam wall LeftWall -40 0 concrete 0.9 00 00" & vbCrLf
        mycmd += "*" & vbCrLf
        mycmd += "* Soil Profile" & vbCrLf
        mycmd += "*" & vbCrLf
        mycmd += "ldata          bostonblueclay 0" & vbCrLf
        mycmd += "weight     18 8 10" & vbCrLf
        mycmd += "atrest     0.53 0.5 1" & vbCrLf
        mycmd += "clay       1 26 0.308 4.262 18 0.408 2.407 10000 50000 0" & vbCrLf
        mycmd += "moduli     4000 5 1 0 98.0665 1" & vbCrLf
        mycmd += "endlayer" & vbCrLf
        mycmd += "*" & vbCrLf
        ' Each step block runs from its "step" line to "endstep" and sets the active wall,
        ' geometry and water levels.
        mycmd += "step 1 :  -initial step" & vbCrLf
        mycmd += " setwall LeftWall" & vbCrLf
        mycmd += "geom 0 0" & vbCrLf
        mycmd += "water -2.5 0" & vbCrLf
        mycmd += "endstep" & vbCrLf
        mycmd += "*" & vbCrLf
        mycmd += "step 2 :  " & vbCrLf
        mycmd += " setwall LeftWall" & vbCrLf
        mycmd += "geom 0 -2.5" & vbCrLf
        mycmd += "water -2.5 0" & vbCrLf
        mycmd += "endstep" & vbCrLf
        mycmd += "*" & vbCrLf
        mycmd += "step 3 :  excv at -5, props at 0 and -2.5" & vbCrLf
        mycmd += "setwall LeftWall" & vbCrLf
        mycmd += "geom 0 -5" & vbCrLf
        mycmd += "water -2.5 2.5" & vbCrLf
        mycmd += "endstep" & vbCrLf
        mycmd += "*" & vbCrLf
        mycmd += "step 4 :  excv at -7.5, prop at -5" & vbCrLf
        mycmd += "setwall LeftWall" & vbCrLf
        mycmd += "geom 0 -7.5" & vbCrLf
        mycmd += "water -2.5 5" & vbCrLf
        mycmd += "endstep" & vbCrLf
        mycmd += "*" & vbCrLf
        mycmd += "step 5 :  excav at -10, prop at -7.5" & vbCrLf
        mycmd += "setwall LeftWall" & vbCrLf
        mycmd += "geom 0 -10" & vbCrLf
        mycmd += "water -2.5 7.5" & vbCrLf
        mycmd += "endstep" & vbCrLf
        mycmd += "*" & vbCrLf
        mycmd += "step 6 :  excv at -12.5, prop at -10" & vbCrLf
        mycmd += "setwall LeftWall" & vbCrLf
        mycmd += "geom 0 -12.5" & vbCrLf
        mycmd += "water -2.5 10" & vbCrLf
        mycmd += "endstep" & vbCrLf
        mycmd += "*" & vbCrLf
        mycmd += "step 7 :  excv at -15, prop at -12.5" & vbCrLf
        mycmd += "setwall LeftWall" & vbCrLf
        mycmd += "geom 0 -15" & vbCrLf
        mycmd += "water -2.5 12.5" & vbCrLf
        mycmd += "endstep" & vbCrLf
        mycmd += "*" & vbCrLf
        mycmd += "step 8 :  excv at -17.5, prop at -15" & vbCrLf
        mycmd += "setwall LeftWall" & vbCrLf
        mycmd += "geom 0 -17.5" & vbCrLf
        mycmd += "water -2.5 15" & vbCrLf
        mycmd += "endstep" & vbCrLf
        mycmd += "*" & vbCrLf
        mycmd += "step 9 :  excv at -20, prop at -17.5" & vbCrLf
        mycmd += "setwall LeftWall" & vbCrLf
        mycmd += "geom 0 -20" & vbCrLf
        mycmd += "water -2.5 17.5" & vbCrLf
        mycmd += "endstep" & vbCrLf
        mycmd += "*" & vbCrLf
        mycmd += "step 10 :  excv at -22.5, prop at -20" & vbCrLf
        mycmd += "setwall LeftWall" & vbCrLf
        mycmd += "geom 0 -22.5" & vbCrLf
        mycmd += "water -2.5 20" & vbCrLf
        mycmd += "endstep" & vbCrLf
        mycmd += "*" & vbCrLf
        ' The final "*" has no line break, so the caller must add one before appending further
        ' text.
        mycmd += "*"

        Return mycmd
    End Function

End Module
End Namespace
