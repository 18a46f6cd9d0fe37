' Builds the text commands that describe walls, beams, soil thrust coefficients and surcharges for
' a staged wall analysis input. Each function returns its lines as a string for the caller to
' join. PAR_SURCHARGES_TO_STRIP turns off-wall surcharges into per-stage strip loads: it fills
' per-stage load and elevation tables and hands them to PAR_GenStripsFromAllStages, which merges
' runs of identical stages into single STRIP lines. PAR_SURCHARGES_TO_FieldSurcharge applies the
' same span tests, but keeps the loads the strip routine skips, and adds slab stresses to form one
' SURCHARGE line for a stage. The wall routines turn wall sections or user beam segments into beam
' commands through PAR_GEN_BEAM.
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_BoringClass
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MOD_Ground
Imports DEEPEX2014.MOD_LoadCombinations
Imports DEEPEX2014.MOD_SoilCodes
Imports DEEPEX2014.MOD_StageClass
Imports DEEPEX2014.MOD_StripSurcharges
Imports DEEPEX2014.MOD_UnitConversions
Imports DEEPEX2014.MOD_WallResults
Imports DEEPEX2014.MOD_Walls
Imports DEEPEX2014.MOD_WallTemplate
Imports DEEPEX2014.MOD_XmlResults
Imports DEEPEX2014.MOD_YieldPointClass
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MODsoils


Namespace DEEPEX2014
Partial Module MOD_PARATIE


    ''' <summary>
    ''' Emits "change &lt;LayerBaseDes&gt;&lt;layer&gt; u-kapeak/d-kapeak &lt;value&gt;" lines for
    ''' layer nL1 at stage MyN, only where the peak coefficient differs from the reference value. At
    ''' stage 0 the reference is the base value MyKApkB; at later stages it is the same side's value
    ''' at stage MyN-1. Values are rounded to 4 decimals, so base 0.3 with stage-0 upstream 0.33333
    ''' gives "u-kapeak 0.3333". The result is empty when nothing changed or the layer is not
    ''' flagged.
    ''' </summary>
    Public Function PAR_CHANGE_KaPEAK(ByRef IsCL(,) As Boolean, ByRef MyB As MOD_BoringClass.Boring, ByRef MyKApkU(,) As Double, ByRef MyKApkD(,) As Double, ByRef MyKApkB() As Double, MyN As Integer, nL1 As Integer, isSIDE As Integer, ByRef tempSpace As String, ByRef MyWname As String, ByRef LayerBaseDes As String) As String
        PAR_CHANGE_KaPEAK = ""
        Dim L1 As Integer
        Dim MySTR As String
        Dim MySTRD As String
        Dim WnameADD As String = ""

        ' The wall name, when given, is appended after a space to every change line.
        If MyWname <> "" Then
            WnameADD = " " & MyWname
        End If

        L1 = nL1

        ' Only layers flagged in IsCL for this stage produce output; unflagged layers always
        ' return an empty string.
        If IsCL(L1, MyN) = True Then
            ' isSIDE picks which side is written: -1 only upstream (u), 1 only downstream (d), 0
            ' both; any other value writes nothing.
            Select Case isSIDE
                Case -1
                    ' Stage 0 has no earlier stage, so the value is compared with the base
                    ' coefficient of the layer.
                    If MyN = 0 Then
                        If MyKApkB(L1) <> MyKApkU(L1, MyN) Then
                            MySTR = Math.Round(MyKApkU(L1, MyN), 4)
                            PAR_CHANGE_KaPEAK = PAR_CHANGE_KaPEAK + tempSpace + "change " & LayerBaseDes & L1 & " u-kapeak " & MySTR & WnameADD & vbCrLf
                        End If

                    Else
                        ' From stage 1 on, a line is written only when the value changed since the
                        ' previous stage, so unchanged stages add nothing.
                        If MyKApkU(L1, MyN) <> MyKApkU(L1, MyN - 1) Then
                            MySTR = Math.Round(MyKApkU(L1, MyN), 4)
                            PAR_CHANGE_KaPEAK = PAR_CHANGE_KaPEAK + tempSpace + "change " & LayerBaseDes & L1 & " u-kapeak " & MySTR & WnameADD & vbCrLf
                        End If
                    End If
                ' Both sides are checked independently, so a stage can yield zero, one or two
                ' lines for the layer.
                Case 0
                    If MyN = 0 Then
                        If MyKApkB(L1) <> MyKApkU(L1, MyN) Then
                            MySTR = Math.Round(MyKApkU(L1, MyN), 4)
                            PAR_CHANGE_KaPEAK = PAR_CHANGE_KaPEAK + tempSpace + "change " & LayerBaseDes & L1 & " u-kapeak " & MySTR & WnameADD & vbCrLf


                        End If
                        If MyKApkB(L1) <> MyKApkD(L1, MyN) Then
                            MySTRD = Math.Round(MyKApkD(L1, MyN), 4)
                            PAR_CHANGE_KaPEAK = PAR_CHANGE_KaPEAK + tempSpace + "change " & LayerBaseDes & L1 & " d-kapeak " & MySTRD & WnameADD & vbCrLf
                        End If
                    Else
                        If MyKApkU(L1, MyN) <> MyKApkU(L1, MyN - 1) Then
                            MySTR = Math.Round(MyKApkU(L1, MyN), 4)
                            PAR_CHANGE_KaPEAK = PAR_CHANGE_KaPEAK + tempSpace + "change " & LayerBaseDes & L1 & " u-kapeak " & MySTR & WnameADD & vbCrLf
                        End If
                        If MyKApkD(L1, MyN) <> MyKApkD(L1, MyN - 1) Then
                            MySTRD = Math.Round(MyKApkD(L1, MyN), 4)
                            PAR_CHANGE_KaPEAK = PAR_CHANGE_KaPEAK + tempSpace + "change " & LayerBaseDes & L1 & " d-kapeak " & MySTRD & WnameADD & vbCrLf
                        End If

                    End If


                ' Same logic as the upstream case, applied to the downstream array MyKApkD.
                Case 1
                    If MyN = 0 Then
                        If MyKApkB(L1) <> MyKApkD(L1, MyN) Then
                            MySTRD = Math.Round(MyKApkD(L1, MyN), 4)
                            PAR_CHANGE_KaPEAK = PAR_CHANGE_KaPEAK + tempSpace + "change " & LayerBaseDes & L1 & " d-kapeak " & MySTRD & WnameADD & vbCrLf
                        End If
                    Else
                        If MyKApkD(L1, MyN) <> MyKApkD(L1, MyN - 1) Then
                            MySTRD = Math.Round(MyKApkD(L1, MyN), 4)
                            PAR_CHANGE_KaPEAK = PAR_CHANGE_KaPEAK + tempSpace + "change " & LayerBaseDes & L1 & " d-kapeak " & MySTRD & WnameADD & vbCrLf
                        End If
                    End If

            End Select

        End If
        If PAR_CHANGE_KaPEAK <> "" Then
            Exit Function
        End If
        PAR_CHANGE_KaPEAK = ""
    End Function


    ''' <summary>
    ''' Writes a WOOD line with the absolute values of the stage's EQ_Ubot and EQ_Utop, followed by
    ''' EQ_Zbot and EQ_Ztop without rounding or sign change.
    ''' </summary>
    Public Function PAR_ADD_WOOD(ByRef ST As Stage) As String
        Dim MyS As String = ""
        MyS = "WOOD " & Math.Abs(ST.EQ_Ubot) & " " & Math.Abs(ST.EQ_Utop) & " " & ST.EQ_Zbot & " " & ST.EQ_Ztop & vbCrLf
        Return MyS
    End Function
    ''' <summary>
    ''' The output order is DY, B, Zf, QF, BETA, with elevation before load, which differs from the
    ''' parameter order. Each number is rounded to 4 decimals and the stage numbers are written as
    ''' given.
    ''' </summary>
    Public Function PAR_ADD_STRIP(Wname As String, tStart As Integer, tEnd As Integer, DY As Double, B As Double, QF As Double, Zf As Double, BETA As Double) As String
        Dim MyS As String = ""

        MyS = MyS & "STRIP " & Wname & " " & tStart & " " & tEnd & " " & Math.Round(DY, 4) & " " & Math.Round(B, 4) & " " & Math.Round(Zf, 4) & " " & Math.Round(QF, 4) & " " & Math.Round(BETA, 4) & vbCrLf
        Return MyS
    End Function

    ''' <summary>
    ''' Converts off-wall surcharges assigned to wall Windex (or to every wall, index -1) into STRIP
    ''' lines, one set per load, with stage-factored loads. Loads spanning a whole side, as decided
    ''' by Lfactor and Rfactor, are skipped here. Any exception ends processing silently with the
    ''' text gathered so far unused. The function returns "" for an empty list and Nothing when no
    ''' strip text results.
    ''' </summary>
    Public Function PAR_SURCHARGES_TO_STRIP(ByRef S As List(Of Surcharge), ByRef ST As List(Of Stage), ByRef MyW As WallInstance, Windex As Integer, Wname As String, Lfactor As Double, Rfactor As Double, ByRef DS As DesignSection, ByRef SoilCodeIndex1 As Integer, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef DR_side() As Integer, ByRef MySpaceS As String, ByRef OptRecordXML As Boolean, ByRef MyXML As MyXML_Result)
        Dim i As Integer
        Dim j As Integer
        Dim TempS As String
        Dim MyDY() As Double
        Dim MyBwidth() As Double
        Dim MyQ(,) As Double
        Dim MyZ(,) As Double
        Dim BETA As Double
        Dim qF As Double
        Dim DXtot As Double
        Dim nS As Integer
        Dim SCTemp1 As Integer
        Dim SCTemp2 As Integer
        Dim MyCode As General_SoilCode
        Dim MYcodeIndex As Integer = 0
        Dim xf As Double
        Dim saf As Double = 1


        MyCode = New General_SoilCode(MYcodeIndex)

        ' nS is the index of the last stage; the stage arrays are sized 0..nS.
        nS = ST.Count - 1

        ' An empty surcharge list returns at once, before BETA is read from the design section.
        If S.Count = 0 Then
            Return ""

        End If


        Dim TempS1 As String
        Dim TempS2 As String

        ' The same BETA from the first stage entry of the design section is used for every strip
        ' line.
        BETA = DS.Staging(0).S(0).STRIP_BETA

        Try
            ' Find Number of strip loads on wall i

            ReDim MyQ(S.Count - 1, nS)
            ReDim MyZ(S.Count - 1, nS)
            ReDim MyBwidth(S.Count - 1)
            ReDim MyDY(S.Count - 1)

            ' Rows of MyQ and MyZ are indexed by surcharge position j, so skipped loads leave zero
            ' rows that are never read.
            For j = 0 To S.Count - 1         'this searches for all of the strip loads on the wall

                'CYCLES THROUGH ALL SURCHARGES, FINDS STRIP LOADS ON WALL (i)

                If S(j).IsOnWall = False Then

                    ' Loads tied to another wall are skipped; index -1 means the load applies to
                    ' any wall.
                    If S(j).WallIndex = Windex Or S(j).WallIndex = -1 Then
                        j = j

                    Else
                        Continue For
                    End If

                    'Adjust by Lfactor
                    If Lfactor < 0 Then
                        ' With negative Lfactor, a load running exactly from the start of the left
                        ' surface to the wall is skipped; coordinates are compared after rounding
                        ' to 5 decimals.
                        If Math.Round(S(j).x(0), 5) = Math.Round(ST(0).SurfaceL(0).X, 5) And Math.Round(S(j).x(1), 5) = Math.Round(MyW.X, 5) Then
                            'This is a user-defined strip load that spans the wall.
                            ' Obviously, the strip load should not be converted to water.
                            Continue For
                        End If
                    Else

                        ' Example: wall X = 10 and left surface starting at 0 give DXtot = 10.
                        ' With Lfactor = 0.5 the limit is 10 - 5 = 5, so a load from 3 to 10 is
                        ' skipped, while one from 6 to 10 becomes a strip.
                        DXtot = MyW.X - ST(0).SurfaceL(0).X

                        ' Only loads ending exactly at the wall are considered for this skip;
                        ' loads ending elsewhere always continue.
                        If S(j).x(0) <= MyW.X - Lfactor * DXtot And Math.Round(S(j).x(1), 5) = Math.Round(MyW.X, 5) Then
                            'This is a strip load that originates beyond the left boundary of reduced wall... So it is converted to water
                            ' CYCLE 
                            Continue For

                        End If
                    End If

                    'Adjust by Rfactor
                    If Rfactor < 0 Then
                        ' Right side mirrors the left: with negative Rfactor a load spanning the
                        ' full right surface is skipped; otherwise, e.g. right surface 10.5 to 30
                        ' with Rfactor 0.5 gives limit 10.5 + 19.5*0.5 = 20.25, and a load from
                        ' 10.5 reaching 25 is skipped.
                        If Math.Round(S(j).x(0), 5) = Math.Round(ST(0).SurfaceR(0).X, 5) And Math.Round(S(j).x(1), 5) = Math.Round(ST(0).SurfaceR(ST(0).SurfaceR.GetUpperBound(0)).X, 5) Then
                            'This is a surcharge that spans the wall without exception.
                            Continue For
                        End If

                    Else
                        ' Right wall uses nodes on right surface
                        DXtot = ST(0).SurfaceR(ST(0).SurfaceR.GetUpperBound(0)).X - ST(0).SurfaceR(0).X
                        'RIGHT WALL.. this uses nodes on the right surface
                        If Math.Round(S(j).x(0), 5) = Math.Round(ST(0).SurfaceR(0).X, 5) And S(j).x(1) >= ST(0).SurfaceR(0).X + DXtot * Rfactor Then
                            ' This is a surcharge on the right that terminates short of extension....
                            ' CYCLE
                            Continue For

                        End If

                    End If

                    ' The strip width is the absolute distance between the two end x values, so
                    ' end order does not matter.
                    MyBwidth(j) = Math.Abs(S(j).x(0) - S(j).x(1))

                    ' Each stage gets its own factored load, because the soil code and load factor
                    ' can change per stage.
                    For i = 0 To nS  'cycle through all stages
                        DS.Return_TempUserCode(i, SoilCodeIndex1, MyCode)
                        saf = 1

                        ' The load factor depends on the stage, the load, the stage's driving side
                        ' and the code's global multiplier settings; it may also write XML records
                        ' when OptRecordXML is set.
                        saf = LoadFactor_StripSurcharge(i, S(j), j, DS, ST(i), MyCode, 0, TempS2, DR_side(i), MyCode.S(0).UseGlobalMultiplierInParatie, MyCode.S(0).F_DriveEarth, MySpaceS, OptRecordXML, MyXML)

                        ' Load and elevation are the averages of the two ends; ends of 10 and 20
                        ' with factor 1.5 give 0.5*(10+20)*1.5 = 22.5.
                        MyQ(j, i) = 0.5 * (S(j).Qz(0, i) + S(j).Qz(1, i)) * saf

                        MyZ(j, i) = 0.5 * (S(j).z(0, i) + S(j).z(1, i))


                        ' The following assumes that strip load is centered on the wall... In actuality perhaps it is and perhaps it is not.
                        ' To overcome this limitation, I should add a shift variable DX. positive DX is toward the right

                        If DR_side(i) = -1 Then
                            ' Left side: a load entirely left of the wall gets DY = gap from its
                            ' nearer end to the wall X, e.g. load 4 to 8 with wall X = 10 gives DY
                            ' = 2. Otherwise DY stays -1.
                            MyDY(j) = -1
                            If S(j).x(0) <= MyW.X And S(j).x(1) <= MyW.X Then
                                MyDY(j) = MyW.X - Math.Max(S(j).x(0), S(j).x(1))
                            End If
                        Else
                            ' Right side: the gap is measured from the wall's right face X + W,
                            ' e.g. X = 10, W = 0.5, load 12 to 15 gives DY = 12 - 10.5 = 1.5.
                            MyDY(j) = -1
                            If S(j).x(0) >= Math.Round(MyW.X + MyW.W, 3) And S(j).x(1) >= MyW.X Then
                                MyDY(j) = Math.Min(S(j).x(0), S(j).x(1)) - MyW.X - MyW.W
                            End If
                        End If

                        ' DY is rewritten for every stage, so the value passed on is the one from
                        ' stage nS, rounded to 3 decimals.
                        MyDY(j) = Math.Round(MyDY(j), 3)


                    Next

                    TempS = ""

                    ' A DY of -1 makes the generator emit only a comment line instead of strips.
                    TempS = PAR_GenStripsFromAllStages(S(j), Wname, j, nS, MyDY(j), MyBwidth(j), MyQ, MyZ, BETA, MySpaceS)

                    TempS1 = TempS1 & TempS

                End If

            Next

        Catch ex As Exception
        End Try


        ' When no strip text was produced the function ends without an explicit return and yields
        ' Nothing.
        If TempS1 <> "" Then
            Return TempS1
        End If

    End Function


    ''' <summary>
    ''' Writes STRIP lines for surcharge row i, grouping consecutive active stages whose load and
    ''' elevation are identical into one line with 1-based start and end stage numbers. Example with
    ''' nS = 3, all stages active and loads 10, 10, 20, 20: it writes stages 1-2 at 10 and stages
    ''' 3-4 at 20.
    ''' </summary>
    Public Function PAR_GenStripsFromAllStages(ByRef S As Surcharge, ByRef Wname As String, ByRef i As Integer, ByRef nS As Integer, ByRef xf As Double, ByRef bf As Double, ByRef qF(,) As Double, ByRef zF(,) As Double, ByRef BETA As Double, ByRef tempSpace As String) As String
        Dim TempS As String
        Dim q0 As Double
        Dim z0 As Double
        Dim iTime As Integer
        Dim TempS2 As String
        Dim tStart As Integer
        Dim tEnd As Integer

        Dim manualStageIntervalsB As Boolean = False

        ' A negative offset means the load does not lie clear of the wall on the driving side, and
        ' only a comment is written.
        If xf < 0 Then
            TempS = TempS & "* Strip surcharge not active on any stage " & vbCrLf
        Else

            ' Inactive stages are passed over; the loop variable is moved forward below to jump
            ' past stages already covered.
            For tStart = 0 To nS                                'cycles through all stages

                If S.IsActive(tStart) Then

                    'get unique value
                    q0 = qF(i, tStart)
                    z0 = zF(i, tStart)


                    'default value for multiple stages
                    tEnd = nS
                    ' The run grows while the next stage is active and has exactly the same q and
                    ' z; any difference or an inactive stage ends it.
                    For iTime = tStart + 1 To nS
                        If S.IsActive(iTime) = False Then  'if the strip has existed over a sequence from tS to tf, then
                            'this strip load will not be chopped into subsequence sections.                
                            Exit For
                        End If
                        If qF(i, iTime) <> q0 Then
                            Exit For
                        End If
                        If zF(i, iTime) <> z0 Then
                            Exit For
                        End If
                    Next

                    ' When the inner loop runs to completion iTime is nS + 1, so the run reaches
                    ' the last stage and the outer loop stops after writing it. This includes
                    ' tStart = nS, where the inner loop body never runs.
                    If iTime > nS Then
                        'add strip at that stage
                        TempS2 = PAR_ADD_STRIP(Wname, tStart + 1, tEnd + 1, xf, bf, q0, z0, BETA)
                        TempS = TempS & tempSpace & TempS2
                        Exit For
                    End If

                    ' The run ends at the stage before the break, and tStart is set so the outer
                    ' Next resumes at the breaking stage.
                    tEnd = iTime - 1


                    'add strip at that stage
                    TempS2 = PAR_ADD_STRIP(Wname, tStart + 1, tEnd + 1, xf, bf, q0, z0, BETA)
                    TempS = TempS & tempSpace & TempS2
                    tStart = iTime - 1

                End If

            Next


        End If
        If TempS <> "" Then
            Return TempS
        End If

    End Function


    ''' <summary>
    ''' Writes one beam per user beam segment of a custom wall, clipped to the wall instance between
    ''' Wi.Top - Wi.L and Wi.Top. Each beam is named Wname_i and uses material USER_&lt;index&gt;_U.
    ''' Segments are taken in array order, with each segment's bottom at the next segment's top.
    ''' Returns Nothing when no segment lies above the wall bottom.
    ''' </summary>
    Public Function PAR_GENERATE_CustomWall(ByRef W As Wall, ByRef mat As String, Estandard As Double, Wname As String, MyU As Integer, ByRef Wi As WallInstance) As String
        Dim i As Integer
        Dim j As Integer


        Dim Imult As Double
        Dim TempS As String = ""
        Dim S1 As String = ""
        Dim S2 As String = ""
        Dim Th As Double
        Dim iTop As Double
        Dim iBot As Double
        ' Default inertia scale is (1/12)^4 as noted; other unit systems replace it below.
        Dim I_std As Double = 4.8225308641975306E-05   '(1/12)^4

        Dim S2dummy As String = ""


        ' For unit system 2 and above the factor comes from the UnitConvert length ratios instead.
        If MyU >= 2 Then
            I_std = 1 / ((100 * UnitConvert(1).Dx) / UnitConvert(MyU - 1).Dx) ^ 4
        End If

        ' Each end release code 0..3 becomes a two-character flag: 1 gives "10", 2 gives "01" and
        ' 3 gives "11". Any other value keeps the string from the previous segment.
        For i = 0 To W.UserBeams.GetUpperBound(0)
            Select Case W.UserBeams(i).ERC1
                Case 0
                    S1 = "00"
                Case 1
                    S1 = "10"
                Case 2
                    S1 = "01"
                Case 3
                    S1 = "11"
            End Select

            Select Case W.UserBeams(i).ERC2
                Case 0
                    S2 = "00"
                Case 1
                    S2 = "10"
                Case 2
                    S2 = "01"
                Case 3
                    S2 = "11"
            End Select

            ' Equivalent thickness comes from I = S*Th^3/12 per wall spacing S; e.g. I = 1000 with
            ' the default factor and S = 1 gives (12*1000/20736)^(1/3) ≈ 0.833.
            Th = (12 * W.UserBeams(i).I * I_std / (W.S)) ^ (1 / 3)

            Dim TempMat As String
            TempMat = "USER_" & W.UserBeams(i).UserMatIndex & "_U"


            ' Segments whose top is at or below the wall bottom are dropped entirely.
            If W.UserBeams(i).Ztop > Wi.Top - Wi.L Then
                iTop = Math.Min(W.UserBeams(i).Ztop, Wi.Top)
                iBot = Math.Max(W.UserBeams(i).Zbot, Wi.Top - Wi.L)


                ' The last segment extends down to the wall bottom; earlier ones stop at the next
                ' segment's top, but never below the wall bottom.
                If i = W.UserBeams.GetUpperBound(0) Then
                    iBot = Wi.Top - Wi.L
                Else
                    iBot = Math.Max(W.UserBeams(i + 1).Ztop, Wi.Top - Wi.L)
                End If

                ' The slave flag of the instance is passed on so the beam follows the instance's
                ' master/slave setting.
                S2dummy = PAR_GEN_BEAM(Wname & "_" & i, Wname, iBot, iTop, TempMat, Th, S1, S2, Wi.IsSlave)

                TempS = TempS & S2dummy
            End If
        Next


        If TempS <> "" Then
            Return TempS
        End If

    End Function

    ''' <summary>
    ''' Writes the beam commands for a combined wall, using a thickness from PAR_GEN_WALL_TH. That
    ''' call also fills sectionMatC with section material text. Without an elastic passive level,
    ''' one beam spans the full wall; otherwise the wall is split at ELpass into an upper and a
    ''' lower beam, each preceded by its section material text.
    ''' </summary>
    Public Function PAR_GENERATE_COMBINEDWALL(ByRef Wsec As Wall, ByRef mat As String, Estandard As Double, Wname As String, MyU As Integer, ByRef MyI As ProjectInformation, ByRef tempSpace1 As String, ShapeType As Integer, ByRef W As WallInstance, ByRef P3 As Project3D_Deep) As String
        Dim TempS As String = ""


        Dim temp As Integer


        ' This combined wall includes COMBINED WALLS (beams and slabs)

        Dim s As String
        Dim ROT_top As String
        Dim ROT_bot As String
        Dim TR_TOP As String
        Dim TR_BOT As String
        Dim ROT As String, Trans As String
        Dim S1 As String
        Dim Th As Double
        Dim Ltop As Double
        Dim sectionMatC As String

        ' The False argument asks for the thickness of the upper part; the lower part is
        ' recomputed below with True.
        Th = PAR_GEN_WALL_TH(Wsec, Estandard, MyI.UnitSystem, MyI, sectionMatC, tempSpace1, False, ShapeType, W, P3, True)

        ROT_top = "0"
        ROT_bot = "0"
        TR_TOP = "0"
        TR_BOT = "0"

        ' Each fixity flag that is False puts a "1" in its place; all default to "0".
        If W.FIX_ROT_bot = False Then TR_BOT = "1"
        If W.FIX_ROT_top = False Then ROT_top = "1"
        If W.FIX_TR_bot = False Then ROT_bot = "1"
        If W.FIX_TR_top = False Then TR_TOP = "1"

        ' ROT pairs the top flags (FIX_TR_top then FIX_ROT_top); Trans pairs FIX_TR_bot then
        ' FIX_ROT_bot. They are passed to PAR_GEN_BEAM as the bottom and top end codes.
        ROT = TR_TOP & ROT_top
        Trans = ROT_bot & TR_BOT

        ' The single-beam case does not prepend sectionMatC.
        If W.UseElPass = False Then
            s = Wname & "_BEAM"

            S1 = PAR_GEN_BEAM(s, Wname, W.Top - W.L, W.Top, mat, Th, Trans, ROT, W.IsSlave)
            TempS = TempS & tempSpace1 & S1
        Else
            ' The upper beam is written only if the top lies above ELpass, and its bottom end code
            ' is "0".
            Ltop = W.ELpass
            If W.Top - W.ELpass > 0 Then

                s = Wname & "_CMB1"

                S1 = PAR_GEN_BEAM(s, Wname, Ltop, W.Top, mat, Th, "0", ROT, W.IsSlave)

                TempS = TempS & sectionMatC
                TempS = TempS & tempSpace1 & S1

            End If

            Ltop = W.Top - W.L
            ' The lower beam is written only if ELpass lies above the wall bottom, so an ELpass
            ' outside the wall yields at most one beam.
            If W.ELpass > W.Top - W.L Then
                Th = PAR_GEN_WALL_TH(Wsec, Estandard, MyI.UnitSystem, MyI, sectionMatC, tempSpace1, True, ShapeType, W, P3, True)

                s = Wname & "_CMB2"
                S1 = PAR_GEN_BEAM(s, Wname, Ltop, W.ELpass, mat, Th, "0", ROT, W.IsSlave)

                TempS = TempS & sectionMatC

                TempS = TempS & tempSpace1 & S1

            End If
        End If

        Return TempS

    End Function

    ''' <summary>
    ''' Builds one SURCHARGE line for stage MyN from the off-wall loads that span a whole side of
    ''' the wall, plus slab stresses at the surface nodes next to the wall. Loads are summed and
    ''' elevations averaged per side. The left side goes into qS/zS; the right side goes into
    ''' ENDING_LEFT (load) and ENDING_RIGHT (elevation). Exceptions are swallowed, and Nothing is
    ''' returned when no line results.
    ''' </summary>
    Public Function PAR_SURCHARGES_TO_FieldSurcharge(ByRef S As List(Of Surcharge), ByRef ST As Stage, ByRef MyN As Integer, ByRef MyW As WallResults, Lfactor As Double, Rfactor As Double, Windex As Integer, ByRef DR_SideFinal As Integer, ByRef DS As DesignSection, ByRef SoilCode1 As Integer, ByRef IncludeOnlyActualFieldSurchargesB As Boolean, DR_Side As Integer, ByRef MySpaceS As String, ByRef OptRecordXML As Boolean, ByRef MyXML As MyXML_Result, ByRef P3 As Project3D_Deep)

        Dim i As Integer
        Dim j As Integer

        Dim TempS As String

        Dim Q As Double
        Dim z As Double

        Dim TempSI As String
        Dim TempS1 As String

        Dim qS As Double
        Dim zS As Double

        Dim DX As Double

        Dim ENDING_RIGHT As Double
        Dim ENDING_LEFT As Double

        Dim countL As Integer
        Dim countR As Integer

        Dim useThisS As Boolean = False
        Dim useSlabLeftB As Boolean
        Dim useSlabRightB As Boolean

        Dim saf As Double = 1


        Dim MyCode As General_SoilCode
        Dim temp As Integer = 0
        MyCode = New General_SoilCode(temp)


        Dim MyQ_slabLeft As Double
        Dim MyQ_slabRight As Double
        Dim MyZ_slabLeft As Double
        Dim MyZ_slabRight As Double

        countL = 0
        countR = 0

        ' When the ground level on both sides of the wall is equal, the driving side is taken from
        ' DR_SideFinal instead of the passed value.
        If ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y = ST.SurfaceR(0).Y Then
            DR_Side = DR_SideFinal
        End If

        TempSI = "     "


        Try
            ' The soil code for this stage sets the load factor settings used for every load
            ' below.
            DS.Return_TempUserCode(MyN, SoilCode1, MyCode)

            If S.Count <> 0 Then

                qS = 0
                zS = 0

                ENDING_LEFT = 0
                ENDING_RIGHT = 0

                i = MyN

                For j = 0 To S.Count - 1

                    ' Only loads off the wall and active at this stage are considered; the load
                    ' factor is computed before the wall index test, so it also runs for loads of
                    ' other walls.
                    If S(j).IsOnWall = False And S(j).IsActive(MyN) Then

                        saf = 1

                        '<<<CHANGED ON 5/11
                        saf = LoadFactor_StripSurcharge(MyN, S(j), j, DS, ST, MyCode, 0, TempS1, DR_Side, MyCode.S(0).UseGlobalMultiplierInParatie, MyCode.S(0).F_DriveEarth, MySpaceS, OptRecordXML, MyXML)


                        ' Loads assigned to another wall are ignored; index -1 applies to all
                        ' walls.
                        If S(j).WallIndex = Windex OrElse S(j).WallIndex = -1 Then
                        Else
                            Continue For
                        End If


                        '*****************
                        'CONSIDER THE CASE IN WHICH A SLAB WAS INTENTIONALLY PLACED ON THE LAYER ... AND THE FIELD LOAD IS TOO CLOSE... IE STARTING PATT (5,6) on surface
                        'BUT, THEN, A SLABLOAD starts at 5.01,6.... 
                        '
                        'Then these loads will get merged together... With midpoint of 8.00......
                        If IncludeOnlyActualFieldSurchargesB = True Then
                            ' In this mode only surface field surcharges count, and the
                            ' Lfactor/Rfactor tests below are bypassed.
                            If S(j).IsFieldSurcharge = False Then Continue For
                            If S(j).IsSurface = False Then Continue For
                        End If

                        ' A load spanning the whole left surface adds its wall-end load Qz(1); one
                        ' spanning the whole right surface adds Qz(0). The elevations used are the
                        ' surface node heights at the wall, not the load's own z.
                        If IncludeOnlyActualFieldSurchargesB = True Then

                            'Only add up loads that are AT the surface.... not at the end of slabs.
                            If Math.Round(S(j).x(0), 5) = Math.Round(ST.SurfaceL(0).X, 5) And Math.Round(S(j).x(1), 5) = Math.Round(ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).X, 5) Then
                                qS = qS + S(j).Qz(1, i) * saf
                                useThisS = True
                                countL = countL + 1
                                zS = zS + ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y

                            ElseIf Math.Round(S(j).x(0), 5) = Math.Round(ST.SurfaceR(0).X, 5) And Math.Round(S(j).x(1), 5) = Math.Round(ST.SurfaceR(ST.SurfaceR.GetUpperBound(0)).X, 5) Then
                                ENDING_LEFT = ENDING_LEFT + S(j).Qz(0, i) * saf
                                useThisS = True
                                countR = countR + 1
                                ENDING_RIGHT = ENDING_RIGHT + ST.SurfaceR(0).Y

                            Else
                            End If

                            Continue For

                        End If


                        If Lfactor < 0 Then
                            ' With negative Lfactor a load from the left surface start to the wall
                            ' result X counts as a left field load; this matches the loads the
                            ' strip routine skips.
                            If Math.Round(S(j).x(0), 5) = Math.Round(ST.SurfaceL(0).X, 5) And Math.Round(S(j).x(1), 5) = Math.Round(MyW.RES.x, 5) Then
                                'LEFT WALL uses nodes on LEFT SURFACE
                                qS = qS + S(j).Qz(1, i) * saf
                                zS = zS + S(j).z(1, i)

                                useThisS = True
                                countL = countL + 1

                                Continue For
                            End If
                        Else

                            ' Example: wall at 10, left surface from 0, Lfactor 0.5 gives limit 5,
                            ' so a load from 3 to 10 is counted here as a field load.
                            DX = MyW.RES.x - ST.SurfaceL(0).X

                            If S(j).x(0) <= MyW.RES.x - Lfactor * DX And Math.Round(S(j).x(1), 5) = Math.Round(MyW.RES.x, 5) Then
                                qS = qS + S(j).Qz(1, i) * saf
                                zS = zS + S(j).z(1, i)
                                useThisS = True
                                countL = countL + 1
                                Continue For

                            End If
                        End If

                        ' Right side uses the wall-side end Qz(0) and z(0); with negative Rfactor
                        ' only a load spanning the full right surface counts.
                        If Rfactor < 0 Then

                            If Math.Round(S(j).x(0), 5) = Math.Round(ST.SurfaceR(0).X, 5) And Math.Round(S(j).x(1), 5) = Math.Round(ST.SurfaceR(ST.SurfaceR.GetUpperBound(0)).X, 5) Then
                                ENDING_LEFT = ENDING_LEFT + S(j).Qz(0, i) * saf
                                ENDING_RIGHT = ENDING_RIGHT + S(j).z(0, i)
                                useThisS = True
                                countR = countR + 1
                            Else

                            End If

                        Else
                            ' Right wall uses nodes on right surface
                            DX = ST.SurfaceR(ST.SurfaceR.GetUpperBound(0)).X - ST.SurfaceR(0).X

                            'RIGHT WALL.. this uses nodes on the right surface
                            If Math.Round(S(j).x(0), 5) = Math.Round(ST.SurfaceR(0).X, 5) And S(j).x(1) >= ST.SurfaceR(0).X + DX * Rfactor Then
                                ' With Rfactor ≥ 0, a right load starting at the right surface
                                ' start and reaching at least SurfaceR(0).X + DX*Rfactor counts.
                                ENDING_LEFT = ENDING_LEFT + S(j).Qz(0, i) * saf
                                ENDING_RIGHT = ENDING_RIGHT + S(j).z(0, i)
                                useThisS = True
                                countR = countR + 1
                            Else

                            End If
                        End If

                    End If

                Next j

            End If

            ' The nodes next to the wall are the last left surface node and the first right
            ' surface node.
            Dim ynL As Double
            Dim ynR As Double
            ynL = ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y
            ynR = ST.SurfaceR(0).Y

            Dim xnL As Double
            Dim xnR As Double
            xnL = ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).X
            xnR = ST.SurfaceR(0).X

            Dim TempSsoil As String

            ' Slab vertical stress is evaluated at both wall-side surface nodes; any positive
            ' value switches to the slab branch below.
            MyQ_slabLeft = MOD_DesignSections.Slab_VerticalStressAtXZ(MyN, xnL, ynL, DS, MyCode, TempSsoil, TempSI, P3.Slabs)
            MyQ_slabRight = MOD_DesignSections.Slab_VerticalStressAtXZ(MyN, xnR, ynR, DS, MyCode, TempSsoil, TempSI, P3.Slabs)
            ''<<<CHANGED ON 8/2015
            If MyQ_slabLeft > 0 Then
                useSlabLeftB = True

            End If
            If MyQ_slabRight > 0 Then
                useSlabRightB = True

            End If


            ' Without slab stress a line is written only if at least one load was counted.
            If useSlabLeftB = False And useSlabRightB = False Then

                If useThisS = True Then

                    ' Elevations are averaged over counted loads, while loads are summed; two left
                    ' loads at z 0 and -1 give zS = -0.5.
                    If countL <> 0 Then
                        zS = (1 / (countL)) * zS
                    End If

                    If countR <> 0 Then
                        ENDING_RIGHT = (1 / (countR)) * ENDING_RIGHT
                    End If

                    ' The driving side decides the order: DR_Side ≤ 0 writes the left values
                    ' first, otherwise the right values come first.
                    If DR_Side <= 0 Then
                        TempS = PARATIE_ADD_Surcharge(qS, zS, ENDING_LEFT, ENDING_RIGHT)
                    Else
                        TempS = PARATIE_ADD_Surcharge(ENDING_LEFT, ENDING_RIGHT, qS, zS)
                    End If

                    If OptionIgnoreParatieCommentsB = False Then
                        TempS = "* Field surcharge applied " & vbCrLf & TempS1 & vbCrLf & TempS & vbCrLf
                    End If

                Else
                    TempS = ""

                End If

            Else

                ' With slab stress the line is always written, even if no surcharge was counted.
                If countL <> 0 Then
                    zS = (1 / (countL)) * zS
                End If

                If countR <> 0 Then
                    ENDING_RIGHT = (1 / (countR)) * ENDING_RIGHT
                End If

                ' The slab stress is added to that side's load, and its elevation is reset to the
                ' surface height at the wall, overriding the average.
                If useSlabLeftB Then
                    qS = qS + MyQ_slabLeft
                    zS = ynL
                End If
                If useSlabRightB Then
                    ENDING_LEFT = ENDING_LEFT + MyQ_slabRight
                    ENDING_RIGHT = ynR
                End If

                If OptionIgnoreParatieCommentsB = False Then
                    TempS = TempSI & "* Field surcharge applied that also includes factored slab loads, note: surcharge elevations set to surface elevation at walls." & vbCrLf
                    TempS = TempS & TempSI & TempSsoil
                End If


                ' Same side ordering as the branch without slabs, prefixed by the TempSI
                ' indentation.
                If DR_Side <= 0 Then
                    TempS = TempS & TempSI & PARATIE_ADD_Surcharge(qS, zS, ENDING_LEFT, ENDING_RIGHT) & vbCrLf
                Else
                    TempS = TempS & TempSI & PARATIE_ADD_Surcharge(ENDING_LEFT, ENDING_RIGHT, qS, zS) & vbCrLf
                End If

            End If

        Catch ex As Exception

        End Try

        ' An empty result, including one caused by a swallowed exception, ends without a return
        ' value and yields Nothing.
        If TempS <> "" Then
            Return TempS
        End If

    End Function


    ''' <summary>
    ''' Writes the four values unrounded in the order given; callers swap the pairs to put the
    ''' driving side first.
    ''' </summary>
    Public Function PARATIE_ADD_Surcharge(ByRef q As Double, zq As Double, qs As Double, zs As Double) As String
        PARATIE_ADD_Surcharge = ""
        Dim S As String = ""
        S = "SURCHARGE " & q & " " & zq & " " & qs & " " & zs & vbCrLf
        Return S

    End Function


End Module
End Namespace
