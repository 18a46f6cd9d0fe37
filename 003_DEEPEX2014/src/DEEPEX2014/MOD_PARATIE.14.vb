' Builds text commands for a wall-analysis input deck, using a stage's seismic settings and
' per-layer friction tables. PAR_GEN_EQ first decides which side drives. It can then average wall
' friction over the soils down to the excavation index, and it measures the ground slope on each
' side of the wall. It writes one "eqk" line, an optional comment line and the text PAR_ADD_WOOD
' returns for the stage. The two PAR_CHANGE_FRICTION overloads compare one layer's up and down
' friction at a step with the baseline or the previous step. They emit "change" lines only for
' values that differ, and all three functions return strings for the caller to append.
Imports DEEPEX2014.ModMain
Imports DEEPEX2014.MOD_StageClass
Imports DEEPEX2014.MOD_ProjectStage
Imports System.Threading

Imports DeepEx2.SeismicGlobal
Imports DEEPEX2014.MOD_XmlResults
Namespace DEEPEX2014
Partial Module MOD_PARATIE

#Region "PAR_GEN_EQ and PAR_CHANGE_FRICTION"

    ''' <summary>
    ''' Returns the seismic block for one stage and wall. The IsRight False and True branches run
    ''' the same steps. They differ in the X used to sample soils on the far face and in whether k
    ''' is clamped at zero when written. With UseCustomLineMode, DS.LayerLines(0) regenerates an
    ''' equivalent boring before any soil is sampled. The result is the eqk line ending in vbCrLf,
    ''' the optional comment line, then tempSpace and PAR_ADD_WOOD's text.
    ''' </summary>
    Public Function PAR_GEN_EQ(ByRef ST As MOD_StageClass.Stage, ByRef MyW As MOD_WallResults.WallResults, ByRef MyN As Integer, ByRef Wname As String, ByVal MyB As MOD_BoringClass.Boring, _
                                ByRef IsRight As Boolean, ByRef MySoils As List(Of MODsoils.Soil), ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef GWT As MODwater.GroundWater, _
                               ByRef MyI As MODprojectInfo.ProjectInformation, ByRef tempECHO As String, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef UseCustomLineMode As Boolean, ByRef DR_SideFinal As Integer, _
                              ByRef tempSpace As String, ByRef MyWi As MOD_WallTemplate.WallInstance, ByRef P3 As MOD_3D_Project.Project3D_Deep) As String

        Dim myxml As New MOD_XmlResults.MyXML_Result
        Dim MyEQ As String = ""                     'seismic input to be returned

        'following variables needed for seismic 
        Dim Iexc As Integer
        Dim yS As Double, xdepth As Double, yw As Double
        Dim ydelta As Double, yh As Double
        Dim MySoil As MODsoils.Soil

        Dim Myk As Double = 1.0#
        Dim tempEQ_Ru As Double, tempEQLevel As Double
        ' These Double locals start at 0 and stay 0 when the branch that sets them is skipped, so
        ' the matching eqk fields then read 0.
        Dim MyDF0 As Double, MyDR0 As Double, MyDr As Double, MyDhL2 As Double
        ' Stays 0 when both ground levels are equal; in that case neither friction branch runs and
        ' MyDR0 remains 0.
        Dim DR_Side As Integer = 0

        If Not IsRight Then 'Grana o Berlinese

            Dim iL1 As Integer
            ' yS is the last point of the left surface and yw the first of the right, the two
            ' ground levels meeting at the wall. Example: yS = 10, yw = 6 gives DR_Side = -1. An
            ' empty SurfaceR makes index 0 throw.
            iL1 = ST.SurfaceL.GetUpperBound(0)
            yS = ST.SurfaceL(iL1).Y : yw = ST.SurfaceR(0).Y
            If yS > yw Then
                DR_Side = -1
            ElseIf yS < yw Then
                DR_Side = +1
            End If
            ' A user-chosen driving side replaces the geometric one, even when the levels are
            ' equal.
            If DS.UserDrivingSide Then DR_Side = DR_SideFinal

            ' The boring is built at the wall X when the left side drives or no side does,
            ' otherwise at the start of the right surface, so later soil lookups see layers for
            ' the driving side.
            If UseCustomLineMode Then
                ' only fullStage at X
                If DR_Side <= 0 Then
                    DS.LayerLines(0).GenerateEquivalentBoringAtX(MyN, MyW.RES.x, DS, MyB, MySoils, P3)
                Else
                    DS.LayerLines(0).GenerateEquivalentBoringAtX(MyN, ST.SurfaceR(0).X, DS, MyB, MySoils, P3)
                End If
            End If


            ' Elements 0 through Iexc of MyW.RES.EL are scanned by the friction loops below.
            Iexc = Find_iExc(MyW, ST)
            '*********************************** PARATIE STUFF
            If ST.EQ_Hexc Then
                ' Starts at -1 so that after the loop NsoilsL + 1 is the number of soils counted,
                ' and NsoilsL >= 0 means at least one was found.
                Dim NsoilsL As Integer = -1
                If DR_Side = -1 Then
                    If ST.UseWallFRA Then
                        ' Soils are sampled at the wall X; only elevations at or below the left
                        ' ground yS are counted.
                        For i As Integer = 0 To Iexc
                            MySoil = SoilAt_XYZ(MyN, MyW.RES.x, MyW.RES.EL(i), ST, MyB, MyWi, _
                                                MySoils, tempUserCode, _
                                                False, DS, _
                                                False, False, False, _
                                                P3.Slabs, P3, 0.0#)
                            ' A soil with negative FR is still counted in NsoilsL but left out of
                            ' the sum, so it lowers the averaged value computed below.
                            If MyW.RES.EL(i) <= yS Then
                                NsoilsL = NsoilsL + 1
                                If MySoil.FR >= 0 Then
                                    ' MONITOR  **********************************************************************************"
                                    ' MONITOR  *** Walls with FRA .GE. 0.0, then FRA is added to FRef, to simplify Movi"

                                    MyDR0 = MyDR0 + MySoil.FR
                                End If
                                ' simple formula just sum
                            End If
                        Next

                        ' Example with two counted soils of FR 30 and 20 (sum 50, NsoilsL = 1).
                        ' Type 1 with a percentage of 50 gives 50*50/(100*2) = 12.5, the mean
                        ' times the percentage. Type 2 with a value of 10 gives 2*10/50 = 0.4. A
                        ' zero sum in type 2 gives infinity or NaN from Double division rather
                        ' than an error. Any other type leaves the raw sum.
                        If NsoilsL >= 0 Then
                            ' This flag picks the DFR_AP and DFR_A pair of wall values instead of
                            ' DFRP and DFR; the formulas are the same.
                            If MyWi.OptUseDifferentActiveDelta Then ' cases +2
                                Select Case MyWi.DFrictionType
                                    Case 0 ' no default frictions used
                                        MyDR0 = 0.0#
                                    Case 1
                                        MyDR0 = MyDR0 * MyWi.DFR_AP / (100 * (NsoilsL + 1)) ' case 3.2
                                    Case 2
                                        MyDR0 = (NsoilsL + 1) * MyWi.DFR_A / MyDR0 ' case 3.1
                                End Select
                            Else
                                Select Case MyWi.DFrictionType
                                    Case 0 ' no default frictions used
                                        MyDR0 = 0.0#
                                    Case 1
                                        MyDR0 = MyDR0 * MyWi.DFRP / (100 * (NsoilsL + 1)) ' case 3.2
                                    Case 2
                                        MyDR0 = (NsoilsL + 1) * MyWi.DFR / MyDR0 ' case 3.1
                                End Select
                            End If
                        End If
                    Else
                        ' caso -1
                        MyDR0 = 0.0#
                    End If

                ElseIf DR_Side = +1 Then
                    ' Mirrors the left-side count but for a right driving side; elevations are
                    ' still filtered against the left ground yS.
                    Dim NsoilsR As Integer = -1
                    If DR_Side = +1 Then
                        If ST.UseWallFRA Then
                            For i As Integer = 0 To Iexc
                                ' Soils are taken at MyWi.X plus MyWi.W(), the far face of the
                                ' wall.
                                MySoil = SoilAt_XYZ(MyN, MyWi.X + MyWi.W(), MyW.RES.EL(i), ST, MyB, MyWi, _
                                                    MySoils, tempUserCode, _
                                                    False, DS, _
                                                    False, False, False, _
                                            P3.Slabs, P3, 0.0#)
                                If MyW.RES.EL(i) <= yS Then
                                    NsoilsR = NsoilsR + 1
                                    If MySoil.FR >= 0 Then
                                        MyDR0 = MyDR0 + MySoil.FR
                                    End If
                                    ' simple formula just sum
                                End If
                            Next

                            ' Same normalisation as the left side, using the right-side count.
                            If NsoilsR >= 0 Then
                                If MyWi.OptUseDifferentActiveDelta Then ' cases +2
                                    Select Case MyWi.DFrictionType
                                        Case 0 ' no default frictions used
                                            MyDR0 = 0.0#
                                        Case 1
                                            MyDR0 = MyDR0 * MyWi.DFR_AP / (100 * (NsoilsR + 1)) ' case 3.2
                                        Case 2
                                            MyDR0 = (NsoilsR + 1) * MyWi.DFR_A / MyDR0 ' case 3.1
                                    End Select
                                Else
                                    Select Case MyWi.DFrictionType
                                        Case 0 ' no default frictions used
                                            MyDR0 = 0.0#
                                        Case 1
                                            MyDR0 = MyDR0 * MyWi.DFRP / (100 * (NsoilsR + 1)) ' case 3.2
                                        Case 2
                                            MyDR0 = (NsoilsR + 1) * MyWi.DFR / MyDR0 ' case 3.1
                                    End Select
                                End If
                            End If
                        Else
                            ' caso -1
                            MyDR0 = 0.0#
                        End If

                    End If

                End If
            End If

            ' Ru and the k flag are copied from the stage; the k flag is held as a Double.
            tempEQ_Ru = ST.EQ_Ru : Myk = ST.EQ_kFlag
            ' When the left ground is at or above the right, the left slope fills MyDr and the
            ' right slope MyDF0. The Else branch swaps them, so MyDr describes the higher side and
            ' MyDF0 the lower one. Equal levels give ydelta = 0 here and leave MyDr at 0.
            If ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y >= ST.SurfaceR(0).Y Then

                'BackFill
                yh = ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y : xdepth = ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).X
                ' ydelta is the retained height; it also sets how far back from the wall the
                ' ground is sampled.
                ydelta = yh - ST.SurfaceR(0).Y    'eventual surcharge

                If ydelta > 0.0# Then
                    Dim xdA As Double, ydA As Double, xdB As Double, ydB As Double
                    Dim dB As Double, dA As Double
                    ' Samples sit at half and at the full retained height behind the wall, so the
                    ' horizontal runs are ydelta/2 and ydelta. Example: ydelta = 4, with ground
                    ' rising 1 at 2 m and 2 at 4 m, gives atan(0.5) twice, about 26.57 degrees
                    ' each. MyDr is then about 26.57; ground falling away gives a negative angle.
                    xdA = ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).X - (ydelta) / 2
                    ydA = Y_Surface(MyN, xdA, ST, MyWi, P3, False)
                    xdB = ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).X - (ydelta)  'new
                    ydB = Y_Surface(MyN, xdB, ST, MyWi, P3, False)     'new
                    ' Math.Abs keeps the run positive, so the angle's sign follows only whether
                    ' the ground rises or falls from the wall-top level yh.
                    dA = Math.Atan((ydA - yh) / Math.Abs(xdA - xdepth)) * 180.0# / Math.PI
                    dB = Math.Atan((ydB - yh) / Math.Abs(xdB - xdepth)) * 180.0# / Math.PI
                    MyDr = (dA + dB) / 2
                End If

                'FrontFIll
                yh = ST.SurfaceR(0).Y : xdepth = ST.SurfaceR(0).X
                ' The front-side height uses the wall's Top minus L rather than the other ground
                ' level, clamped at 0. When that value is not below the right ground, no slope is
                ' measured.
                ydelta = Math.Max(ST.SurfaceR(0).Y - MyW.RES.Top - MyW.RES.L, 0.0#)  'eventual surcharge

                If ydelta > 0.0# Then
                    Dim xdA As Double, ydA As Double, xdB As Double, ydB As Double
                    Dim dB As Double, dA As Double
                    ' Front samples are taken to the right of the wall, mirroring the backfill
                    ' samples on the left.
                    xdA = ST.SurfaceR(0).X + (ydelta) / 2
                    ydA = Y_Surface(MyN, xdA, ST, MyWi, P3, False)
                    xdB = ST.SurfaceR(0).X + (ydelta)  'new
                    ydB = Y_Surface(MyN, xdB, ST, MyWi, P3, False)     'new
                    dA = Math.Atan((ydA - yh) / Math.Abs(xdA - xdepth)) * 180.0# / Math.PI
                    dB = Math.Atan((ydB - yh) / Math.Abs(xdB - xdepth)) * 180.0# / Math.PI
                    MyDF0 = (dA + dB) / 2
                End If
            Else

                'BackFill
                yh = ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y : xdepth = ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).X
                ' With the right ground higher, the left height is measured down to Top minus L.
                ' Its slope fills MyDF0, not MyDr.
                ydelta = yh - MyW.RES.Top - MyW.RES.L 'eventual surcharge
                If ydelta > 0.0# Then
                    Dim xdA As Double, ydA As Double, xdB As Double, ydB As Double
                    Dim dB As Double, dA As Double
                    xdA = ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).X - (ydelta) / 2
                    ydA = Y_Surface(MyN, xdA, ST, MyWi, P3, False)
                    xdB = ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).X - (ydelta)  'new
                    ydB = Y_Surface(MyN, xdB, ST, MyWi, P3, False)     'new
                    dA = Math.Atan((ydA - yh) / Math.Abs(xdA - xdepth)) * 180.0# / Math.PI
                    dB = Math.Atan((ydB - yh) / Math.Abs(xdB - xdepth)) * 180.0# / Math.PI
                    MyDF0 = (dA + dB) / 2
                End If

                'FrontFIll
                yh = ST.SurfaceR(0).Y : xdepth = ST.SurfaceR(0).X
                ' In this branch the right ground is strictly higher, so ydelta is positive and
                ' MyDr is always computed.
                ydelta = yh - ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y 'eventual surcharge

                If ydelta > 0.0# Then
                    Dim xdA As Double, ydA As Double, xdB As Double, ydB As Double
                    Dim dB As Double, dA As Double
                    xdA = ST.SurfaceR(0).X + (ydelta) / 2
                    ydA = Y_Surface(MyN, xdA, ST, MyWi, P3, False)
                    xdB = ST.SurfaceR(0).X + (ydelta)  'new
                    ydB = Y_Surface(MyN, xdB, ST, MyWi, P3, False)     'new
                    dA = Math.Atan((ydA - yh) / Math.Abs(xdA - xdepth)) * 180.0# / Math.PI
                    dB = Math.Atan((ydB - yh) / Math.Abs(xdB - xdepth)) * 180.0# / Math.PI
                    MyDr = (dA + dB) / 2
                End If

            End If

            ' Field order is ax, negated ay, MyDr, MyDR0, MyDF0, MyDhL2, k clamped at 0, Ru and
            ' level. The comment line shows ay unnegated as Az(+UP). Numbers use VB's default
            ' conversion, which follows the current culture's decimal separator.
            MyEQ = tempSpace & "eqk " & ST.EQ_ax & " " & (-ST.EQ_ay) & " " & MyDr & " " & MyDR0 & " " & MyDF0 & " " & MyDhL2 & " " & Math.Max(Myk, 0.0#) & " " & tempEQ_Ru & " " & tempEQLevel & vbCrLf
            ' OptionIgnoreParatieCommentsB drops this comment line; the eqk line is written either
            ' way.
            If Not OptionIgnoreParatieCommentsB Then MyEQ = MyEQ & tempSpace & "*  SEISMIC Ax= " & ST.EQ_ax & ", Az(+UP)= " & ST.EQ_ay & vbCrLf
            ' For method 4, CALC_EQ_Wood runs with the side found above before PAR_ADD_WOOD reads
            ' the stage. Other methods skip it but still append PAR_ADD_WOOD's text.
            If ST.EQ_Method = 4 Then CALC_EQ_Wood(MyN, DR_Side, MyW, ST, GWT, MyI, MyB, tempUserCode, True, tempECHO, DS, False, "        ", False, myxml, MyWi, P3)
            Dim EQ_ADD As String
            EQ_ADD = PAR_ADD_WOOD(ST)
            ' tempSpace is added even when PAR_ADD_WOOD returns an empty string.
            MyEQ = MyEQ & tempSpace & EQ_ADD
        Else    'parete dritta

            ' This branch repeats the steps above. It differs only at the far-face soil sampling
            ' and at the k field of the eqk line.
            Dim iL1 As Integer
            iL1 = ST.SurfaceL.GetUpperBound(0)
            yS = ST.SurfaceL(iL1).Y : yw = ST.SurfaceR(0).Y
            If yS > yw Then
                DR_Side = -1
            ElseIf yS < yw Then
                DR_Side = +1
            End If
            If DS.UserDrivingSide Then DR_Side = DR_SideFinal

            If UseCustomLineMode Then
                ' only fullStage at X
                If DR_Side <= 0 Then
                    ' Same boring choice as above: the wall X for a left or undecided driving
                    ' side, the right surface start otherwise.
                    DS.LayerLines(0).GenerateEquivalentBoringAtX(MyN, MyW.RES.x, DS, MyB, MySoils, P3)
                Else
                    DS.LayerLines(0).GenerateEquivalentBoringAtX(MyN, ST.SurfaceR(0).X, DS, MyB, MySoils, P3)
                End If
            End If

            Iexc = Find_iExc(MyW, ST)
            '*********************************** PARATIE STUFF
            If ST.EQ_Hexc Then
                Dim NsoilsL As Integer = -1
                If DR_Side = -1 Then
                    If ST.UseWallFRA Then
                        ' Left driving side: soils at the wall X, counted only at or below yS,
                        ' negatives counted but not summed.
                        For i As Integer = 0 To Iexc
                            MySoil = SoilAt_XYZ(MyN, MyW.RES.x, MyW.RES.EL(i), ST, MyB, MyWi, _
                                                MySoils, tempUserCode, _
                                                False, DS, _
                                                False, False, False, _
                                            P3.Slabs, P3, 0.0#)
                            If MyW.RES.EL(i) <= yS Then
                                NsoilsL = NsoilsL + 1
                                If MySoil.FR >= 0 Then
                                    MyDR0 = MyDR0 + MySoil.FR
                                End If
                                ' simple formula just sum
                            End If
                        Next

                        ' Example: three counted soils with FR 30, 30 and 30 and type 1 with 60
                        ' percent give 90*60/(100*3) = 18.
                        If NsoilsL >= 0 Then
                            If MyWi.OptUseDifferentActiveDelta Then ' cases +2
                                Select Case MyWi.DFrictionType
                                    Case 0 ' no default frictions used
                                        MyDR0 = 0.0#
                                    Case 1
                                        MyDR0 = MyDR0 * MyWi.DFR_AP / (100 * (NsoilsL + 1)) ' case 3.2
                                    Case 2
                                        MyDR0 = (NsoilsL + 1) * MyWi.DFR_A / MyDR0 ' case 3.1
                                End Select
                            Else
                                Select Case MyWi.DFrictionType
                                    Case 0 ' no default frictions used
                                        MyDR0 = 0.0#
                                    Case 1
                                        MyDR0 = MyDR0 * MyWi.DFRP / (100 * (NsoilsL + 1)) ' case 3.2
                                    Case 2
                                        MyDR0 = (NsoilsL + 1) * MyWi.DFR / MyDR0 ' case 3.1
                                End Select
                            End If
                        End If

                    Else
                        ' caso -1
                        MyDR0 = 0.0#
                    End If
                ElseIf DR_Side = +1 Then
                    Dim NsoilsR As Integer = -1
                    If DR_Side = +1 Then
                        If ST.UseWallFRA Then
                            For i As Integer = 0 To Iexc
                                ' Here the far face is MyW.RES.x plus MyWi.W(), whereas the other
                                ' branch adds the width to MyWi.X.
                                MySoil = SoilAt_XYZ(MyN, MyW.RES.x + MyWi.W(), MyW.RES.EL(i), ST, MyB, MyWi, _
                                                    MySoils, tempUserCode, _
                                                    False, DS, _
                                                    False, False, False, _
                                                    P3.Slabs, P3, 0.0#)
                                If MyW.RES.EL(i) <= yS Then
                                    NsoilsR = NsoilsR + 1
                                    If MySoil.FR >= 0 Then
                                        MyDR0 = MyDR0 + MySoil.FR
                                    End If
                                    ' simple formula just sum
                                End If
                            Next

                            ' Normalised exactly as on the left side, using NsoilsR.
                            If NsoilsR >= 0 Then
                                If MyWi.OptUseDifferentActiveDelta Then ' cases +2
                                    Select Case MyWi.DFrictionType
                                        Case 0 ' no default frictions used
                                            MyDR0 = 0.0#
                                        Case 1
                                            MyDR0 = MyDR0 * MyWi.DFR_AP / (100 * (NsoilsR + 1)) ' case 3.2
                                        Case 2
                                            MyDR0 = (NsoilsR + 1) * MyWi.DFR_A / MyDR0 ' case 3.1
                                    End Select
                                Else
                                    Select Case MyWi.DFrictionType
                                        Case 0 ' no default frictions used
                                            MyDR0 = 0.0#
                                        Case 1
                                            MyDR0 = MyDR0 * MyWi.DFRP / (100 * (NsoilsR + 1)) ' case 3.2
                                        Case 2
                                            MyDR0 = (NsoilsR + 1) * MyWi.DFR / MyDR0 ' case 3.1
                                    End Select
                                End If
                            End If
                        Else
                            ' caso -1
                            MyDR0 = 0.0#
                        End If
                    End If
                End If
            End If

            tempEQ_Ru = ST.EQ_Ru : Myk = ST.EQ_kFlag
            ' Higher side's slope goes to MyDr and lower side's to MyDF0, as in the other branch.
            If ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y >= ST.SurfaceR(0).Y Then

                'BackFill
                yh = ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y : xdepth = ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).X
                ydelta = yh - ST.SurfaceR(0).Y    'eventual surcharge

                If ydelta > 0.0# Then
                    Dim xdA As Double, ydA As Double, xdB As Double, ydB As Double
                    Dim dB As Double, dA As Double
                    ' Sample points at ydelta/2 and ydelta behind the wall; the two angles are
                    ' averaged.
                    xdA = ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).X - (ydelta) / 2
                    ydA = Y_Surface(MyN, xdA, ST, MyWi, P3, False)
                    xdB = ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).X - (ydelta)  'new
                    ydB = Y_Surface(MyN, xdB, ST, MyWi, P3, False)     'new
                    dA = Math.Atan((ydA - yh) / Math.Abs(xdA - xdepth)) * 180.0# / Math.PI
                    dB = Math.Atan((ydB - yh) / Math.Abs(xdB - xdepth)) * 180.0# / Math.PI
                    MyDr = (dA + dB) / 2
                End If

                'FrontFIll
                yh = ST.SurfaceR(0).Y : xdepth = ST.SurfaceR(0).X
                ' The front height is clamped at 0, so a wall tip at or above the right ground
                ' yields no front slope.
                ydelta = Math.Max(ST.SurfaceR(0).Y - MyW.RES.Top - MyW.RES.L, 0.0#)  'eventual surcharge

                If ydelta > 0.0# Then
                    Dim xdA As Double, ydA As Double, xdB As Double, ydB As Double
                    Dim dB As Double, dA As Double
                    xdA = ST.SurfaceR(0).X + (ydelta) / 2
                    ydA = Y_Surface(MyN, xdA, ST, MyWi, P3, False)
                    xdB = ST.SurfaceR(0).X + (ydelta)  'new
                    ydB = Y_Surface(MyN, xdB, ST, MyWi, P3, False)     'new
                    dA = Math.Atan((ydA - yh) / Math.Abs(xdA - xdepth)) * 180.0# / Math.PI
                    dB = Math.Atan((ydB - yh) / Math.Abs(xdB - xdepth)) * 180.0# / Math.PI
                    MyDF0 = (dA + dB) / 2
                End If
            Else

                'BackFill
                yh = ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y : xdepth = ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).X
                ' Left height measured to Top minus L; a non-positive value leaves MyDF0 at 0.
                ydelta = yh - MyW.RES.Top - MyW.RES.L 'eventual surcharge
                If ydelta > 0.0# Then
                    Dim xdA As Double, ydA As Double, xdB As Double, ydB As Double
                    Dim dB As Double, dA As Double
                    xdA = ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).X - (ydelta) / 2
                    ydA = Y_Surface(MyN, xdA, ST, MyWi, P3, False)
                    xdB = ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).X - (ydelta)  'new
                    ydB = Y_Surface(MyN, xdB, ST, MyWi, P3, False)
                    dA = Math.Atan((ydA - yh) / Math.Abs(xdA - xdepth)) * 180.0# / Math.PI
                    dB = Math.Atan((ydB - yh) / Math.Abs(xdB - xdepth)) * 180.0# / Math.PI
                    MyDF0 = (dA + dB) / 2
                End If

                'FrontFIll
                yh = ST.SurfaceR(0).Y : xdepth = ST.SurfaceR(0).X
                ' The right ground is higher here, so this height is positive and MyDr is always
                ' set.
                ydelta = yh - ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y 'eventual surcharge

                If ydelta > 0.0# Then
                    Dim xdA As Double, ydA As Double, xdB As Double, ydB As Double
                    Dim dB As Double, dA As Double
                    xdA = ST.SurfaceR(0).X + (ydelta) / 2
                    ydA = Y_Surface(MyN, xdA, ST, MyWi, P3, False)
                    xdB = ST.SurfaceR(0).X + (ydelta)  'new
                    ydB = Y_Surface(MyN, xdB, ST, MyWi, P3, False)     'new
                    dA = Math.Atan((ydA - yh) / Math.Abs(xdA - xdepth)) * 180.0# / Math.PI
                    dB = Math.Atan((ydB - yh) / Math.Abs(xdB - xdepth)) * 180.0# / Math.PI
                    MyDr = (dA + dB) / 2
                End If
            End If

            ' k is written as read, without the clamp at zero used in the other branch, so a
            ' negative k flag appears as is.
            MyEQ = tempSpace & "eqk " & ST.EQ_ax & " " & (-ST.EQ_ay) & _
                       " " & MyDr & " " & MyDR0 & " " & MyDF0 & " " & _
                       MyDhL2 & " " & Myk & " " & tempEQ_Ru & " " & tempEQLevel & vbCrLf
            If Not OptionIgnoreParatieCommentsB Then MyEQ = MyEQ & tempSpace & "* SEISMIC Ax= " & ST.EQ_ax & ", Az(+UP)= " & ST.EQ_ay & vbCrLf
            ' Same order as the other branch: the Wood calculation for method 4 comes before
            ' PAR_ADD_WOOD reads the stage.
            If ST.EQ_Method = 4 Then CALC_EQ_Wood(MyN, DR_Side, MyW, ST, GWT, MyI, MyB, tempUserCode, True, tempECHO, DS, False, "        ", False, myxml, MyWi, P3)
            Dim EQ_ADD As String
            EQ_ADD = PAR_ADD_WOOD(ST)
            MyEQ = MyEQ & tempSpace & EQ_ADD
        End If
        Return MyEQ
    End Function

    ''' <summary>
    ''' Emits change lines for layer nL1 at step MyN when its friction moved. isSIDE -1 checks only
    ''' up friction (MyFRU), 1 only down friction (MyFRD), and 0 both in that order; any other value
    ''' emits nothing. Step 0 compares with MyFRB(L1), later steps with column MyN-1 of the same
    ''' table. A layer flagged in IsCL is skipped.
    ''' </summary>
    Public Function PAR_CHANGE_FRICTION(ByRef IsCL() As Boolean, ByRef MyB As MOD_BoringClass.Boring, ByRef MyFRU(,) As Double, ByRef MyFRD(,) As Double, ByRef MyFRB() As Double, _
                                        ByVal MyN As Integer, ByVal nL1 As Integer, ByVal isSIDE As Integer, ByRef tempSpace As String, ByRef MyWname As String, ByRef LayerBaseDes As String) _
                                        As String


        Dim FRU As String, FRD As String, Wname As String
        Dim L1 As Integer
        Dim List As String = ""
        ' With an empty name, Wname stays Nothing, which VB concatenates as an empty string, so
        ' the line ends right after the value.
        If MyWname <> "" Then Wname = " " & MyWname

        L1 = nL1
        ' A True flag suppresses all output for the layer at every step.
        If Not IsCL(L1) Then
            Select Case isSIDE
                Case -1 'left
                    If MyN = 0 Then '(it can only be >0 in case of vertical cut by layers)
                        ' Exact Double comparison, so any difference emits a line. Example:
                        ' MyFRB(2) = 30 and MyFRU(2,0) = 25 give "change" + LayerBaseDes + "2
                        ' u-frict 25" plus the name. The value reaches FRU through implicit
                        ' conversion in current-culture format.
                        If MyFRB(L1) <> MyFRU(L1, MyN) Then FRU = MyFRU(L1, MyN) Else GoTo L1:
                    Else
                        ' On an equal value, GoTo L1 lands at the end of the Case 0 block, leaving
                        ' the Select without appending.
                        If MyFRU(L1, MyN) <> MyFRU(L1, MyN - 1) Then FRU = MyFRU(L1, MyN) Else GoTo L1:
                    End If
                    List = List & tempSpace & "change " & LayerBaseDes & CStr(L1) & " u-frict " & FRU & Wname & vbCrLf

                Case 0 'right

                    If MyN = 0 Then '(it can only be >0 in case of vertical cut by layers)
                        ' An unchanged up friction jumps to L2, so the down friction is still
                        ' checked.
                        If MyFRB(L1) <> MyFRU(L1, MyN) Then FRU = MyFRU(L1, MyN) Else GoTo L2:
                    Else
                        If MyFRU(L1, MyN) <> MyFRU(L1, MyN - 1) Then FRU = MyFRU(L1, MyN) Else GoTo L2:
                    End If
                    List = List & tempSpace & "change " & LayerBaseDes & CStr(L1) & " u-frict " & FRU & Wname & vbCrLf
L2:
                    If MyN = 0 Then '(it can only be >0 in case of vertical cut by layers)
                        ' An unchanged down friction skips to L1, ending the case with only the up
                        ' line, if any.
                        If MyFRB(L1) <> MyFRD(L1, MyN) Then FRD = MyFRD(L1, MyN) Else GoTo L1:
                    Else
                        If MyFRD(L1, MyN) <> MyFRD(L1, MyN - 1) Then FRD = MyFRD(L1, MyN) Else GoTo L1:
                    End If
                    List = List & tempSpace & "change " & LayerBaseDes & CStr(L1) & " d-frict " & FRD & Wname & vbCrLf
' Reaching this label from any case leaves the Select, since VB Case blocks do not fall through
' into Case 1.
L1:
                Case 1 'left
                    If MyN = 0 Then '(it can only be >0 in case of vertical cut by layers)
                        ' An unchanged down friction jumps to LJ, which ends the Select with
                        ' nothing added.
                        If MyFRB(L1) <> MyFRD(L1, MyN) Then FRD = MyFRD(L1, MyN) Else GoTo LJ:
                    Else
                        If MyFRD(L1, MyN) <> MyFRD(L1, MyN - 1) Then FRD = MyFRD(L1, MyN) Else GoTo LJ:
                    End If
                    List = List & tempSpace & "change " & LayerBaseDes & CStr(L1) & " d-frict " & FRD & Wname & vbCrLf
LJ:
            End Select

        End If

        ' Both paths return the same text; an unchanged or skipped layer yields an empty string.
        If List <> "" Then
            Return List
        Else
            Return ""
        End If
    End Function
    ''' <summary>
    ''' Same as the overload above, except that IsCL holds one flag per layer and step, so a layer
    ''' can be skipped at some steps only.
    ''' </summary>
    Public Function PAR_CHANGE_FRICTION(ByRef IsCL(,) As Boolean, ByRef MyB As MOD_BoringClass.Boring, _
                                        ByRef MyFRU(,) As Double, ByRef MyFRD(,) As Double, ByRef MyFRB() As Double, _
                                        ByVal MyN As Integer, ByVal nL1 As Integer, ByVal isSIDE As Integer, _
                                        ByRef tempSpace As String, ByRef MyWname As String, ByRef LayerBaseDes As String) _
                                        As String


        Dim FRU As String, FRD As String, Wname As String
        Dim L1 As Integer
        Dim List As String = ""
        If MyWname <> "" Then Wname = " " & MyWname

        L1 = nL1
        ' Only this lookup differs from the other overload; MyN must be a valid column for IsCL as
        ' well as for the friction tables.
        If Not IsCL(L1, MyN) Then
            Select Case isSIDE
                Case -1 'left
                    If MyN = 0 Then '(it can only be >0 in case of vertical cut by layers)
                        ' Step 0 compares with the baseline MyFRB; an equal value jumps to L1 and
                        ' emits nothing.
                        If MyFRB(L1) <> MyFRU(L1, MyN) Then FRU = MyFRU(L1, MyN) Else GoTo L1:
                    Else
                        If MyFRU(L1, MyN) <> MyFRU(L1, MyN - 1) Then FRU = MyFRU(L1, MyN) Else GoTo L1:
                    End If
                    List = List & tempSpace & "change " & LayerBaseDes & CStr(L1) & " u-frict " & FRU & Wname & vbCrLf

                Case 0 'right

                    If MyN = 0 Then '(it can only be >0 in case of vertical cut by layers)
                        ' An unchanged up friction falls through to the down friction check at L2.
                        If MyFRB(L1) <> MyFRU(L1, MyN) Then FRU = MyFRU(L1, MyN) Else GoTo L2:
                    Else
                        If MyFRU(L1, MyN) <> MyFRU(L1, MyN - 1) Then FRU = MyFRU(L1, MyN) Else GoTo L2:
                    End If
                    List = List & tempSpace & "change " & LayerBaseDes & CStr(L1) & " u-frict " & FRU & Wname & vbCrLf
L2:
                    If MyN = 0 Then '(it can only be >0 in case of vertical cut by layers)
                        ' Down friction uses the same baseline-or-previous-step rule; an unchanged
                        ' value ends the case at L1.
                        If MyFRB(L1) <> MyFRD(L1, MyN) Then FRD = MyFRD(L1, MyN) Else GoTo L1:
                    Else
                        If MyFRD(L1, MyN) <> MyFRD(L1, MyN - 1) Then FRD = MyFRD(L1, MyN) Else GoTo L1:
                    End If
                    List = List & tempSpace & "change " & LayerBaseDes & CStr(L1) & " d-frict " & FRD & Wname & vbCrLf
L1:
                Case 1 'left
                    If MyN = 0 Then '(it can only be >0 in case of vertical cut by layers)
                        ' Down-only case; an unchanged value jumps to LJ and nothing is added.
                        If MyFRB(L1) <> MyFRD(L1, MyN) Then FRD = MyFRD(L1, MyN) Else GoTo LJ:
                    Else
                        If MyFRD(L1, MyN) <> MyFRD(L1, MyN - 1) Then FRD = MyFRD(L1, MyN) Else GoTo LJ:
                    End If
                    List = List & tempSpace & "change " & LayerBaseDes & CStr(L1) & " d-frict " & FRD & Wname & vbCrLf
LJ:
            End Select

        End If

        ' A non-empty result holds one or two vbCrLf-terminated lines, each starting with
        ' tempSpace.
        If List <> "" Then
            Return List
        Else
            Return ""
        End If
    End Function

#End Region

End Module
End Namespace
