' Turns wall records into report text and into indexed project tables. RETURN_WallStringSTR builds
' a two-line wall label: the wall type name, then a line with section size, spacing and strengths.
' For fiber-reinforced concrete walls it adds a further line from WallStringFiberReinforcement.
' GenerateWallStringWallFriction fills caller-supplied strings with the wall friction lines.
' DesignSections_WallsToWallSections walks every stage wall of every design section, appends it to
' either the gravity-wall list or the wall-section array, and writes the new index back onto the
' stage's wall. GetMaterials_FromWallSections deduplicates each wall's concrete, rebar and steel
' properties into the project's material arrays and stores the matching indices on the wall.
Option Strict Off
Option Explicit On

Namespace DEEPEX2014
Partial Module MOD_DesignSections
    ''' <summary>
    ''' Results go out through the ByRef strings, and tempBfrA is only read. A DFrictionType outside
    ''' 0 to 2 leaves tempFR as the caller passed it. Values are rounded to three decimals, so a DFR
    ''' of 12.34567 under type 2 prints as 12.346.
    ''' </summary>
    Public Sub GenerateWallStringWallFriction(ByRef MyW As MOD_WallTemplate.WallInstance, ByRef tempFR As String, ByRef tempBfrA As Boolean _
    , ByRef tempFRA As String)

        Select Case MyW.DFrictionType
            Case Is = 0
                tempFR = "Wall " & GREEK_DELTA & "= 0 deg" & vbCrLf
            Case Is = 1
                tempFR = "Wall " & GREEK_DELTA & "= " & System.Math.Round(MyW.DFRP, 3) & "% " & GREEK_PHI & vbCrLf
            Case Is = 2
                tempFR = "Wall " & GREEK_DELTA & "= " & System.Math.Round(MyW.DFR, 3) & "deg" & vbCrLf
        End Select
        ' The drive line uses DFR_AP and DFR_A instead of DFRP and DFR. It is written only when
        ' both the wall option and tempBfrA are set; otherwise tempFRA keeps its incoming text.
        If MyW.OptUseDifferentActiveDelta And tempBfrA Then
            Select Case MyW.DFrictionType
                Case Is = 0
                    tempFRA = "Wall " & GREEK_DELTA & ".drive= 0 deg" & vbCrLf
                Case Is = 1
                    tempFRA = "Wall " & GREEK_DELTA & ".drive= " & System.Math.Round(MyW.DFR_AP, 3) & "% " & GREEK_PHI & vbCrLf
                Case Is = 2
                    tempFRA = "Wall " & GREEK_DELTA & ".drive= " & System.Math.Round(MyW.DFR_A, 3) & " deg" & vbCrLf
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Returns the type name, a line break, then the detail line, with nothing trailing. The result
    ''' depends only on the wall, the unit switch MyU, the short-name flag and the first design
    ''' section's SizeStandard.
    ''' </summary>
    Public Function RETURN_WallStringSTR(ByRef MyWL As MOD_Walls.Wall, ByRef DIV As String, ByRef MyU As Integer, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef Windex As Integer _
            , ByRef UseShortVersionB As Boolean, ByRef P3 As MOD_3D_Project.Project3D_Deep) As String
        Dim TEMP As String = ""
        Dim U2 As String = "in3"
        Dim CSM As String = "ksi"
        Dim U3 As String = "in"
        Dim CU As Boolean
        Dim KFT As String = ""
        ' CU is true whenever the first design section's SizeStandard is anything but 1. It only
        ' chooses the KFT marker, "k" or an apostrophe, that is inserted into labels such as Fy
        ' and Fc.
        If Not (P3.DesignSections(0).SizeStandard = 1) Then CU = True
        If CU = True Then
            KFT = "k"
        Else
            KFT = "'"
        End If
        ' With MyU of 0 or 1 the literal default labels stay; any higher value takes the unit
        ' labels from the project information.
        If MyU > 1 Then
            U2 = MyI.UnitSxx
            CSM = MyI.UnitFy
            U3 = MyI.UnitD
        End If
        ' Codes 0 to 7 and 10 each get a name. Any other code leaves TEMP empty, so the result
        ' starts with a bare line break. The short name replaces the long one only for codes 0, 1,
        ' 4, 5 and 7.
        Select Case MyWL.WallType
            Case Is = 0
                TEMP = "Soldier pile & timber lagging"
                If UseShortVersionB Then TEMP = "Soldier Pile-Lagging"
                ' Under the short version, a reinforced soldier-pile wall replaces the whole name
                ' instead of appending a suffix.
                If MyWL.UseReinforcement Then
                    If Not UseShortVersionB Then
                        If Not MyWL.UsePlainConcrete Then
                            TEMP += ": Reinforced concrete piles"
                        Else
                            TEMP += ": Plain concrete piles, soil mix."
                        End If
                    Else
                        If Not MyWL.UsePlainConcrete Then
                            TEMP = "Reinf. Conc. Piles (lag.)"
                        Else
                            TEMP = "Plain Conc. Piles (soil mix)"
                        End If
                    End If
                End If

            Case Is = 1
                TEMP = "Steel sheet piling"
                If UseShortVersionB Then TEMP = "Steel Sheets"
            Case Is = 2
                TEMP = "Secant pile wall"
                If MyWL.UseReinforcement Then
                    If Not MyWL.UsePlainConcrete Then
                        TEMP += ": Reinforced intesecting concrete piles (alternating)"
                    Else
                        TEMP += ": Plain intesecting concrete piles, soil mix."
                    End If
                End If

            Case Is = 3
                TEMP = "Tangent pile wall"
                If MyWL.UseReinforcement Then
                    If Not MyWL.UsePlainConcrete Then
                        TEMP += ": Reinforced concrete piles"
                    Else
                        TEMP += ": Plain concrete piles, soil mix."
                    End If
                End If
            Case Is = 4
                TEMP = "Diaphragm wall (US: slurry wall)"
                If UseShortVersionB Then
                    TEMP = "Diaphragm"
                End If
            Case Is = 5
                TEMP = "Soldier pile and tremied concrete (SPTC) wall"
                If UseShortVersionB Then TEMP = "SPTC Wall"

            Case Is = 6
                TEMP = "Custom"
            Case Is = 7
                TEMP = "Gravity Retaining Wall"
                If UseShortVersionB Then TEMP = "Gravity"
            Case Is = 10
                TEMP = "Timber sheet pile"
        End Select
        ' U4 and U5 label the section modulus and length, and C5 labels density. CSM is set back
        ' to "ksi" so the default matches the first block before any override.
        Dim U4 As String = "in3"
        Dim U5 As String = "ft"
        Dim C5 As String = "kcf"
        CSM = "ksi"
        If MyU > 1 Then
            U4 = MyI.UnitSxx
            U5 = MyI.UnitL
            CSM = MyI.UnitFy
            C5 = MyI.UnitgMat
        End If
        ' The detail line begins after this break. Math.Round rounds halves to even by default,
        ' and a whole value prints without decimals: a spacing S of 8 gives "@8 ft O.C." under the
        ' default units.
        TEMP = TEMP & vbCrLf
        Select Case MyWL.WallType
            Case Is = 0
                ' Unreinforced soldier piles are described by their steel beam. Reinforced ones
                ' use the pile diameter from the first Diaphragm entry and the count and name of
                ' its first RStop rebar group. Plain concrete reports FcTP as a percentage of Fc
                ' instead of rebar data.
                If Not MyWL.UseReinforcement Then
                    TEMP = TEMP & "Pile: " & MyWL.Beam.DES & ", Sxx= " & System.Math.Round(MyWL.Beam.Sxx, 2) & " " & U4 & ", @" & System.Math.Round(MyWL.S, 2) & " " & U5 & " O.C." & vbCrLf
                    TEMP = TEMP & "Fy" & KFT & "Beam = " & System.Math.Round(MyWL.FySteel, 2) & " " & CSM

                Else
                    If Not MyWL.UsePlainConcrete Then
                        TEMP = TEMP & "Pile Diam: " & System.Math.Round(MyWL.Diaphragm(0).H, 2) & " " & U3 & ", " & System.Math.Round(MyWL.Diaphragm(0).RStop(0).N, 2) & " Rebars " & MyWL.Diaphragm(0).RStop(0).R.Name & ", @" & System.Math.Round(MyWL.S, 2) & " " & U5 & " O.C." & vbCrLf
                        TEMP = TEMP & "Fy" & KFT & "Rebars = " & System.Math.Round(MyWL.FyRebar, 2) & " " & CSM & ", Fc" & KFT & "= " & System.Math.Round(MyWL.Fc, 2) & CSM

                    Else
                        TEMP = TEMP & "Pile Diam: " & System.Math.Round(MyWL.Diaphragm(0).H, 2) & " " & U3 & ", @" & System.Math.Round(MyWL.S, 2) & " " & U5 & " O.C." & vbCrLf
                        TEMP = TEMP & "Ft" & KFT & " = " & System.Math.Round(MyWL.FcTP, 2) & "% of Fc" & KFT & ", Fc" & KFT & "= " & System.Math.Round(MyWL.Fc, 2) & CSM
                    End If

                End If
            Case Is = 1
                ' Sheet piling reports Sxx per unit length, so the modulus unit is followed by "/"
                ' and the length unit, for example "in3/ft".
                TEMP = TEMP & "DES: " & MyWL.Sheet.Designation & ", Sxx= " & System.Math.Round(MyWL.Sheet.Sxx, 2) & " " & U4 & "/" & U5 & vbCrLf
                TEMP = TEMP & "Fy" & KFT & "Sheet = " & System.Math.Round(MyWL.FySteel, 2) & " " & CSM
            Case Is = 2
                If Not MyWL.UseReinforcement Then
                    TEMP = TEMP & "Pile: " & MyWL.Beam.DES & ", Sxx= " & System.Math.Round(MyWL.Beam.Sxx, 2) & " " & U4 & ", @" & System.Math.Round(MyWL.S, 2) & " " & U5 & " O.C." & vbCrLf
                    TEMP = TEMP & "Fy" & KFT & "Beam = " & System.Math.Round(MyWL.FySteel, 2) & " " & CSM & ", Fc" & KFT & "= " & System.Math.Round(MyWL.Fc, 2) & CSM
                Else
                    If Not MyWL.UsePlainConcrete Then
                        TEMP = TEMP & "Pile Diam: " & System.Math.Round(MyWL.Diaphragm(0).H, 2) & " " & U3 & ", " & System.Math.Round(MyWL.Diaphragm(0).RStop(0).N, 2) & " Rebars " & MyWL.Diaphragm(0).RStop(0).R.Name & ", @" & System.Math.Round(MyWL.S, 2) & " " & U5 & " O.C." & vbCrLf
                        TEMP = TEMP & "Fy" & KFT & "Rebars = " & System.Math.Round(MyWL.FyRebar, 2) & " " & CSM & ", Fc" & KFT & "= " & System.Math.Round(MyWL.Fc, 2) & CSM
                        ' The fiber fragment goes on its own line only for reinforced, non-plain
                        ' secant and tangent piles and for diaphragm walls, never for soldier
                        ' piles.
                        If MyWL.Diaphragm(0).UseFiberReinforcement Then
                            TEMP = TEMP & vbCrLf & WallStringFiberReinforcement(MyWL, MyI)
                        End If
                    Else
                        TEMP = TEMP & "Pile Diam: " & System.Math.Round(MyWL.Diaphragm(0).H, 2) & " " & U3 & ", @" & System.Math.Round(MyWL.S, 2) & " " & U5 & " O.C." & vbCrLf
                        TEMP = TEMP & "Ft" & KFT & " = " & System.Math.Round(MyWL.FcTP, 2) & "% of Fc" & KFT & ", Fc" & KFT & "= " & System.Math.Round(MyWL.Fc, 2) & CSM
                    End If

                End If
            Case Is = 3
                If Not MyWL.UseReinforcement Then
                    TEMP = TEMP & "Pile: " & MyWL.Beam.DES & ", Sxx= " & System.Math.Round(MyWL.Beam.Sxx, 2) & " " & U4 & ", @" & System.Math.Round(MyWL.S, 2) & " " & U5 & " O.C." & vbCrLf
                    TEMP = TEMP & "Fy" & KFT & "Beam = " & System.Math.Round(MyWL.FySteel, 2) & " " & CSM & ", Fc" & KFT & "= " & System.Math.Round(MyWL.Fc, 2) & CSM
                Else
                    If Not MyWL.UsePlainConcrete Then
                        TEMP = TEMP & "Pile Diam: " & System.Math.Round(MyWL.Diaphragm(0).H, 2) & " " & U3 & ", " & System.Math.Round(MyWL.Diaphragm(0).RStop(0).N, 2) & " Rebars " & MyWL.Diaphragm(0).RStop(0).R.Name & ", @" & System.Math.Round(MyWL.S, 2) & " " & U5 & " O.C." & vbCrLf
                        TEMP = TEMP & "Fy" & KFT & "Rebars = " & System.Math.Round(MyWL.FyRebar, 2) & " " & CSM & ", Fc" & KFT & "= " & System.Math.Round(MyWL.Fc, 2) & CSM

                        If MyWL.Diaphragm(0).UseFiberReinforcement Then
                            TEMP = TEMP & vbCrLf & WallStringFiberReinforcement(MyWL, MyI)
                        End If
                    Else
                        TEMP = TEMP & "Pile Diam: " & System.Math.Round(MyWL.Diaphragm(0).H, 2) & " " & U3 & ", @" & System.Math.Round(MyWL.S, 2) & " " & U5 & " O.C." & vbCrLf
                        TEMP = TEMP & "Ft" & KFT & " = " & System.Math.Round(MyWL.FcTP, 2) & "% of Fc" & KFT & ", Fc" & KFT & "= " & System.Math.Round(MyWL.Fc, 2) & CSM
                    End If

                End If

            ' Diaphragm walls report both the RStop(0) and RSbot(0) rebar groups, labelled L and
            ' R, per S length. The short version only drops the word "Rebars" from those labels.
            Case Is = 4
                If Not UseShortVersionB Then
                    TEMP = TEMP & "Thick: " & System.Math.Round(MyWL.Diaphragm(0).H, 2) & " " & U3 & ", " & System.Math.Round(MyWL.Diaphragm(0).RStop(0).N, 2) & " L-Rebars " & MyWL.Diaphragm(0).RStop(0).R.Name & ", " & System.Math.Round(MyWL.Diaphragm(0).RSbot(0).N, 2) & " R-Rebars " & MyWL.Diaphragm(0).RSbot(0).R.Name & "/" & System.Math.Round(MyWL.S, 2) & " " & U5 & vbCrLf
                    TEMP = TEMP & "Fy" & KFT & "Rebars = " & System.Math.Round(MyWL.FyRebar, 2) & " " & CSM & ", Fc" & KFT & "= " & System.Math.Round(MyWL.Fc, 2) & CSM
                    If MyWL.Diaphragm(0).UseFiberReinforcement Then
                        TEMP = TEMP & vbCrLf & WallStringFiberReinforcement(MyWL, MyI)
                    End If
                Else
                    TEMP = TEMP & "Thick: " & System.Math.Round(MyWL.Diaphragm(0).H, 2) & " " & U3 & ", " & System.Math.Round(MyWL.Diaphragm(0).RStop(0).N, 2) & " L-" & MyWL.Diaphragm(0).RStop(0).R.Name & ", " & System.Math.Round(MyWL.Diaphragm(0).RSbot(0).N, 2) & " R-" & MyWL.Diaphragm(0).RSbot(0).R.Name & "/" & System.Math.Round(MyWL.S, 2) & " " & U5 & vbCrLf
                    TEMP = TEMP & "Fy" & KFT & "Rebars = " & System.Math.Round(MyWL.FyRebar, 2) & " " & CSM & ", Fc" & KFT & "= " & System.Math.Round(MyWL.Fc, 2) & CSM
                    If MyWL.Diaphragm(0).UseFiberReinforcement Then
                        TEMP = TEMP & vbCrLf & WallStringFiberReinforcement(MyWL, MyI)
                    End If
                End If

            Case Is = 5
                TEMP = TEMP & "Pile: " & MyWL.Beam.DES & ", Sxx= " & System.Math.Round(MyWL.Beam.Sxx, 2) & " " & U4 & ", @" & System.Math.Round(MyWL.S, 2) & " " & U5 & " O.C." & vbCrLf
                TEMP = TEMP & "Fy" & KFT & "Beam = " & System.Math.Round(MyWL.FySteel, 2) & " " & CSM & ", Fc" & KFT & "= " & System.Math.Round(MyWL.Fc, 2) & CSM

            ' Custom walls get no detail, so the result ends with the line break added above.
            Case Is = 6
            Case Is = 7
                TEMP = TEMP & "Concrete density: " & System.Math.Round(MyWL.gConc, 3) & " " & C5 & ", Fy" & KFT & "Rebars = " & System.Math.Round(MyWL.FyRebar, 2) & " " & CSM & ", Fc" & KFT & "= " & System.Math.Round(MyWL.Fc, 2) & CSM
            Case Is = 10
                ' Timber thickness is W times ConvLD, rounded to RoundDX places. Fb comes from
                ' P3.Timber at TimberMatIndex, rounded to RoundF+1 places, with the unit label
                ' appended without a space.
                TEMP = TEMP & "Thick: " & System.Math.Round((MyWL.W * MyI.ConvLD), MyI.RoundDX) & " " & U3 & ", " & System.Math.Round(MyWL.Diaphragm(0).RStop(0).N, 2) & " L-Rebars " & MyWL.Diaphragm(0).RStop(0).R.Name & ", " & System.Math.Round(MyWL.Diaphragm(0).RSbot(0).N, 2) & " f'b= " & System.Math.Round(P3.Timber(MyWL.TimberMatIndex).Fb, MyI.RoundF + 1) & MyI.UnitFy
        End Select

        Return TEMP
    End Function
    ''' <summary>
    ''' Returns an empty string when the first Diaphragm entry has no fiber flag. Otherwise it
    ''' returns a fragment starting with a space that holds Fe3, rounded to RoundF+1 places, plus
    ''' the Fy unit. The callers in this module check the flag first and put the result on a new
    ''' line.
    ''' </summary>
    Public Function WallStringFiberReinforcement(ByRef MyWL As MOD_Walls.Wall, ByRef MyI As MODprojectInfo.ProjectInformation) As String
        Dim RES As String = ""
        If MyWL.Diaphragm(0).UseFiberReinforcement Then
            RES = " fiber, fec3= " & System.Math.Round(MyWL.Diaphragm(0).Fe3, MyI.RoundF + 1) & MyI.UnitFy
        End If
        Return RES
    End Function
    ''' <summary>
    ''' Appends rather than rebuilds. New wall sections start after Wsec's current upper bound and
    ''' gravity walls after RTsec's current count, so existing entries keep their indices. Each
    ''' stage wall gets MyWallIndex, MyRT_WallIndex and UseRT_Wall so later code knows which list
    ''' holds its section.
    ''' </summary>
    Public Sub DesignSections_WallsToWallSections(ByRef DS() As MOD_DesignSectionClass.DesignSection, ByRef Wsec() As MOD_Walls.Wall, ByRef RTsec As List(Of MOD_RT_WALL.RT_Wall), ByRef P3 As MOD_3D_Project.Project3D_Deep)
        Dim L As Integer
        Dim S, U, SUB1, UPb3 As Integer, UPsec As Integer = -1

        ' A Wsec of Nothing starts the counter at -1, so the first appended wall becomes index 0.
        If Wsec Is Nothing Then
            UPsec = -1
        Else
            UPsec = Wsec.GetUpperBound(0)
        End If
        Dim UPrt = RTsec.Count - 1
        Dim rTemp As MOD_RT_WALL.RT_Wall = Nothing


        ' An exception anywhere in the walk stops it silently, keeping the entries and indices
        ' assigned so far.
        Try
            UPb3 = DS.GetUpperBound(0)
            L = 0
            Do While L <= UPb3
                U = DS(L).GetNumberOfWalls
                S = DS(L).GetNumberOfStages
                SUB1 = 0
                ' SUB1 runs from 0 to U inclusive, so GetNumberOfWalls is treated as the highest
                ' Staging index rather than a count.
                Do While SUB1 <= U
                    ' Worked example for a gravity wall: RTsec holds 2 walls, so UPrt starts at 1.
                    ' The first gravity wall is added at index 2 and gets MyRT_WallIndex 2, while
                    ' its MyWallIndex is set to 0.
                    If DS(L).Staging(SUB1).MyWall.WallType = 7 Then
                        '  Get RT wall section here
                        UPrt = UPrt + 1
                        rTemp = New MOD_RT_WALL.RT_Wall

                        RTsec.Add(rTemp)
                        DS(L).Staging(SUB1).MyWall.MyWallIndex = 0
                        DS(L).Staging(SUB1).MyWall.MyRT_WallIndex = UPrt
                        DS(L).Staging(SUB1).MyWall.UseRT_Wall = True
                        ' The Add above must come first so that RTsec(UPrt) exists. The stage's
                        ' full RT_Wal data is then copied into that new entry.
                        MOD_RT_WALL.Copy_RT_Wall(DS(L).Staging(SUB1).RT_Wal, RTsec(UPrt))

                    Else

                        ' Every other wall gets a new Wsec slot, and only the Name is filled in
                        ' here.
                        UPsec = UPsec + 1
                        ReDim Preserve Wsec(UPsec)
                        DS(L).Staging(SUB1).MyWall.MyWallIndex = UPsec
                        DS(L).Staging(SUB1).MyWall.MyRT_WallIndex = 0
                        DS(L).Staging(SUB1).MyWall.UseRT_Wall = False
                        Wsec(UPsec).Name = DS(L).Staging(SUB1).MyWall.Name
                    End If
                    SUB1 = SUB1 + 1
                Loop
                L = L + 1
            Loop
        Catch ex As Exception

        End Try
        Try
            ' If no wall section exists after the walk, P3.WallSections is resized to one entry
            ' and Wsec(0) is named after the first stage wall of the first design section. Any
            ' failure is ignored.
            If UPsec = -1 Then
                ReDim Preserve P3.WallSections(0)
                UPsec = 0
                SUB1 = 0
                L = 0
                Wsec(UPsec).Name = DS(L).Staging(SUB1).MyWall.Name
            End If
        Catch ex As Exception

        End Try
        Try
            ' The same fallback applies to the gravity list. When it is still empty,
            ' P3.RT_WallSections is cleared and given one blank RT_Wall, and the first stage's RT
            ' data is copied into RTsec(0).
            If UPrt = -1 Then
                P3.RT_WallSections.Clear()
                P3.RT_WallSections.Add(New MOD_RT_WALL.RT_Wall)
                UPrt = 0
                SUB1 = 0
                L = 0
                MOD_RT_WALL.Copy_RT_Wall(DS(L).Staging(SUB1).RT_Wal, RTsec(UPrt))
            End If
        Catch ex As Exception

        End Try
    End Sub



    ''' <summary>
    ''' Each wall goes through three lookup-or-append passes: concrete, rebar steel and steel
    ''' sections. Each pass builds a probe with ResetMat and compares it with every existing entry
    ''' through IsSameMaterial. It then records the first matching index or appends the probe and
    ''' records the new index.
    ''' </summary>
    Public Sub GetMaterials_FromWallSections(ByRef WL() As MOD_Walls.Wall, ByRef P3 As MOD_3D_Project.Project3D_Deep)
        Dim UBc As Integer, ss, nn As Integer
        Dim UBr As Integer, MyU4 As Integer
        Dim UBs As Integer, MyU3 As Integer
        Dim mmm As MOD_Materials.StructuralMaterial
        Dim K As Boolean, II As Integer
        ' An empty or Nothing list leaves its upper bound at -1, so the first append creates index 0.
        UBc = -1
        UBr = -1
        UBs = -1
        ' Each upper-bound read is guarded separately, so an unreadable array leaves its bound at
        ' -1 without affecting the others.
        Try
            UBc = P3.Concrete.GetUpperBound(0)
        Catch ex As Exception

        End Try
        Try
            UBr = P3.RebarSteel.GetUpperBound(0)
        Catch ex As Exception

        End Try
        Try
            UBs = P3.Steel.GetUpperBound(0)
        Catch
        End Try

        ' One Try covers all walls, so an exception stops the remaining walls and leaves the
        ' indices set so far. The bounds grow inside the loop, so later walls also match materials
        ' appended by earlier walls.
        Try
            MyU4 = WL.GetUpperBound(0)
            ss = 0
            Do While ss <= MyU4
                ' Check for concrete
                MOD_Materials.ResetMat(mmm)
                ' Example: two walls with identical Fc, gConc, Econc and FcTP share one entry. The
                ' first appends Concrete(0) and the second matches it, so both get ConcMatIndex 0.
                mmm.Type = 1
                mmm.Fc = WL(ss).Fc
                mmm.g = WL(ss).gConc
                mmm.E = WL(ss).Econc
                mmm.FcTP = WL(ss).FcTP
                MyU3 = UBc
                nn = 0
                Do While nn <= MyU3
                    K = MOD_Materials.IsSameMaterial(P3.Concrete(nn), mmm, False)
                    If K Then
                        II = nn
                        WL(ss).ConcMatIndex = II
                        ' Jumping past the append keeps a matched material from being added a
                        ' second time. The labels LN50 to LN52 separate the three passes.
                        GoTo LN50
                    End If
                    nn = nn + 1
                Loop

                UBc = UBc + 1
                ReDim Preserve P3.Concrete(UBc)
                P3.Concrete(UBc) = mmm
                ' New entries are named from the rounded strength, so an Fc of 4 gives "4 Conc".
                ' Rebar and steel entries use the yield value followed by " Grade".
                P3.Concrete(UBc).Name = System.Math.Round(mmm.Fc, 2) & " Conc"
                WL(ss).ConcMatIndex = UBc
LN50:
                ' Check for rebar steel
                MOD_Materials.ResetMat(mmm)
                mmm.Type = 2
                ' The rebar entry is keyed on FyRebar and Esteel. The steel-section entry below
                ' uses FySteel.
                mmm.Ft(0) = WL(ss).FyRebar
                mmm.E = WL(ss).Esteel
                MyU3 = UBr
                nn = 0
                Do While nn <= MyU3
                    K = MOD_Materials.IsSameMaterial(P3.RebarSteel(nn), mmm, False)
                    If K Then
                        II = nn
                        WL(ss).ConcSteelIndex = II
                        GoTo LN51
                    End If
                    nn = nn + 1
                Loop

                UBr = UBr + 1
                ReDim Preserve P3.RebarSteel(UBr)
                P3.RebarSteel(UBr) = mmm
                P3.RebarSteel(UBr).Name = System.Math.Round(mmm.Ft(0), 2) & " Grade"
                WL(ss).ConcSteelIndex = UBr
LN51:
                ' Check for steel_ Sections
                MOD_Materials.ResetMat(mmm)
                ' The steel-section probe carries FySteel, gSteel and Esteel plus a fixed v of
                ' 0.3, so walls that differ only in v cannot arise here.
                mmm.Type = 0
                mmm.Ft(0) = WL(ss).FySteel
                mmm.g = WL(ss).gSteel
                mmm.E = WL(ss).Esteel
                mmm.v = 0.3
                MyU3 = UBs
                nn = 0
                Do While nn <= MyU3
                    K = MOD_Materials.IsSameMaterial(P3.Steel(nn), mmm, False)
                    If K Then
                        II = nn
                        WL(ss).SteelMatIndex = II
                        GoTo LN52
                    End If
                    nn = nn + 1
                Loop

                UBs = UBs + 1
                ReDim Preserve P3.Steel(UBs)
                P3.Steel(UBs) = mmm
                P3.Steel(UBs).Name = System.Math.Round(mmm.Ft(0), 2) & " Grade"
                WL(ss).SteelMatIndex = UBs
LN52:
                ss = ss + 1
            Loop
        Catch
        End Try
    End Sub


End Module
End Namespace
