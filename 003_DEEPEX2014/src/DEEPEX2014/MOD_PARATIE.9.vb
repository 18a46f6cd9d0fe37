' Builds the text commands of a staged wall-support analysis input, along with explanatory lines
' that start with "*". It turns a helical anchor into a WIRE, writes a stiff fixed WIRE, turns a
' pile support into a CELA spring, and writes BEAM and mate lines. It also derives an equivalent
' wall thickness and emits stage-wise ADD/REMOVE and VARIABLE commands. PAR_DET_SUPPORTS must run
' first: it fills the parallel name, support-index, add-stage and remove-stage arrays that the
' VARIABLE generators read entry by entry for a given stage. Stiffness, prestress and capacity
' values are divided by the support spacing SP.S, so they are per unit length of wall.
Imports System.Collections.Generic
Imports DEEPEX2014.Mod_Math
Imports DEEPEX2014.MOD_StageClass
Namespace DEEPEX2014
Partial Module MOD_PARATIE

    ''' <summary>
    ''' Reduces the anchor area in series with a plate-displacement term to get an equivalent area.
    ''' It divides that by spacing, effective length and ConvL to get a stiffness, then applies the
    ''' adjustment factor and, when requested, the out-of-plane cosine. When the anchor is not
    ''' marked UseWire, it also sets a yield limit. The derivation is written into CalcString1,
    ''' which is replaced, not appended to, and the WIRE line is returned.
    ''' </summary>
    Function PAR_GEN_WIRE_FromHelical(ename As String, wname As String, ByRef SP As MOD_Supports.Support, ByRef TB As MOD_Helical.Helical_Anchor, ByRef mat As String, MyN As Integer, myAngle As Double, MyU As Integer, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef CalcString1 As String, ByRef tempSpace1 As String, ByRef OptConsiderOutOfPlaneB As Boolean) As String
        Dim MyStr As String = ""
        Dim a_Eq_times_L As Double
        Dim ConvL As Double = 144
        ' Prestress for stage MyN per unit length, rounded to 4 decimals; for example 20 over a
        ' spacing of 2 gives 10. It is reset to 0 below when the support is not prestressed at
        ' that stage.
        Dim Prestress As Double = Math.Round(SP.Prestress(MyN) / SP.S, 4)
        Dim a_Eq_by_L As Double
        Dim FdhE_by_AT As Double = 0
        Dim PW As Double
        Dim imaxPW As Integer, imaxDh As Integer
        ' Percentage turned into a fraction, so an ElasticModification of 50 gives 0.5 in the
        ' plate term of the equivalent area.
        Dim FPart As Double = TB.ElasticModification / 100 ' default value used with yielding
        Dim Stiffness_Adjust2 As Double
        If MyU = 2 Then ConvL = 10000
        ' For MyU of 2 or more, ConvL ends as 1/ConvDX squared, replacing the default of 144.
        If MyU >= 2 Then ConvL = 1 / (MyI.ConvDX) ^ 2
        If SP.IsPrestressed(MyN) = False Then Prestress = 0

        Dim imax As Integer = 0
        Dim a_Eq As Double
        Dim Stiffness_Use As Double
        Dim strOutPlane As String
        Dim StrOutPlaneB As String
        ' When differing plates are used, imax points to the plate with the largest Dh; otherwise
        ' it stays 0 and the first plate is used, so MyPlates must hold at least one plate.
        If TB.UseDifferentPlates = True Then
            imax = 0
            For i = 1 To TB.MyPlates.Count - 1
                If TB.MyPlates(i).Dh > TB.MyPlates(imax).Dh Then imax = i
            Next
        End If
        ' Series combination of 1/A and the plate term, so aEq is below A whenever the plate term
        ' is positive; for example 1/A = 0.5 plus a term of 0.5 gives aEq = 1. A zero PultGEO
        ' makes the Double term infinite and aEq 0. The effective length is Lfree plus Rfix
        ' percent of Lfix.
        a_Eq = 1 / (1 / TB.A + FPart * TB.MyPlates(imax).Dh * TB.E / (0.65 * SP.PultGEO(MyN) * MyI.ConvLD * (SP.Lfree + SP.Rfix * SP.Lfix / 100)))

        a_Eq_times_L = TB.A / ConvL
        a_Eq_times_L = a_Eq_times_L * (1 / SP.S)
        a_Eq_times_L = a_Eq_times_L * (1 / (SP.Lfree + 0.5 * SP.Lfix))
        ' Stiffness per unit wall length: aEq / (S x effective length x ConvL). With aEq = 1, S =
        ' 2, Lfree = 10, Rfix = 50, Lfix = 8 and ConvL = 1, the length is 14 and the result is
        ' 1/28 ≈ 0.0357.
        a_Eq_by_L = a_Eq / (SP.S * (SP.Lfree + SP.Rfix * SP.Lfix / 100) * ConvL)

        'at this point we have a_EQ_times_L and a_EQ_by_L and can also convert to AE/L if we wish
        a_Eq_times_L = a_Eq_by_L
        ' Rounding to 10 decimals keeps the number written into the WIRE line bounded in length.
        a_Eq_times_L = Math.Round(a_Eq_times_L, 10)

        ' The factor comes from the percentage StiffAdjustPercent, except that when
        ' AdjustStiffness is True the factor is forced to 1 and the percentage is ignored.
        Stiffness_Adjust2 = SP.StiffAdjustPercent / 100
        If SP.AdjustStiffness = True Then Stiffness_Adjust2 = 1
        a_Eq_times_L = a_Eq_times_L * Stiffness_Adjust2
        ' A yield limit is only derived when the anchor is not flagged UseWire; otherwise
        ' FdhE_by_AT stays 0 and no limit is written.
        If TB.MyTB.UseWire = False Then
            PW = 1.0E+11

            ' The loop stops at the first active stage whose Pult is below the sentinel, so PW is
            ' that stage's capacity and imaxPW its stage index.
            For i = 0 To SP.IsActive.GetUpperBound(0)
                If SP.IsActive(i) = True Then
                    If SP.Pult(i) < PW Then
                        PW = System.Math.Min(PW, SP.Pult(i))
                        imaxPW = i 'min capacity
                        Exit For
                    End If
                End If
            Next
            ' If no stage is active, PW keeps the 1.0E+11 sentinel and the limit stays 0.
            ' Otherwise it is capacity per spacing; for example 50 over 2 gives 25.
            If PW <> 1.0E+11 Then FdhE_by_AT = Math.Round(PW / SP.S, 4)
        End If

        Dim factor_Out_Of_Plane As Double = 1
        ' Projects stiffness, prestress and yield limit onto the wall plane with cos(AnglePlane in
        ' degrees); for example 60 degrees halves all three. The angle text pieces used in the
        ' annotation are only filled in this branch.
        If OptConsiderOutOfPlaneB = True Then
            factor_Out_Of_Plane = System.Math.Cos(SP.AnglePlane * Math.PI / 180)
            a_Eq_times_L = a_Eq_times_L * factor_Out_Of_Plane 'projection of spring onto wall (in wall plane)
            strOutPlane = " cos(" + GREEK_BETA + "= " & System.Math.Round(SP.AnglePlane, 2) & ") "
            StrOutPlaneB = "cos(" + GREEK_BETA + ") "
            Prestress = Prestress * factor_Out_Of_Plane 'project prestress
            FdhE_by_AT = FdhE_by_AT * factor_Out_Of_Plane
        End If

        CalcString1 = tempSpace1 & "*Helical anchor support at elevation " + SP.Z.ToString + " for wall " + wname + " modeled as a wire (with or without yielding limits), using section: " + TB.Name + vbNewLine
        CalcString1 += tempSpace1 & "*Calculate equivalent helical anchor : Stiffness aEQ= 1 / (1 / A  + F1 * Dh  * E/ (0.65 * PultGEO(MyN) * ConvL * (Free Length + Fixed Length x Stiffness Ratio / 100)) =>" + vbNewLine
        CalcString1 += tempSpace1 & "*   aEQ= 1/ (1 /" & TB.A & " + " & FPart.ToString & " * " & TB.MyPlates(imax).Dh.ToString & "* " & TB.E.ToString & "/ (0.65 * " & SP.PultGEO(MyN).ToString & " * " & MyI.ConvLD.ToString & " * (" & SP.Lfree.ToString & " + " & SP.Lfix.ToString & " * " & SP.Rfix.ToString & " / 100)) =" & System.Math.Round(a_Eq, 4).ToString & MyI.UnitA + vbNewLine
        CalcString1 += tempSpace1 & "*Convert helical anchor to Wire: Stiffness a/L= (Stiffness adjust x Area Equivalent/ConvA) /  [Spacing x (Free Length + Fixed Length x Stiffness Ratio / 100] =>" + vbNewLine
        CalcString1 += tempSpace1 & "*Stiffness " + StrOutPlaneB + " a/L= (" & System.Math.Round(Stiffness_Adjust2, 3).ToString & " x " + strOutPlane & System.Math.Round(a_Eq, 4).ToString & MyI.UnitA & "/" & ConvL.ToString & MyI.UnitA & " /" & MyI.UnitL.ToString & "2) /[" & SP.S.ToString & " " & MyI.UnitL.ToString & " x (" & SP.Lfree.ToString & " " + MyI.UnitL.ToString + " + " & SP.Rfix.ToString & " x " & SP.Lfix.ToString & " " + MyI.UnitL.ToString + "/100] = " & a_Eq_times_L.ToString & vbNewLine
        ' A non-zero limit gets a capacity annotation built from the geotechnical and structural
        ' capacities of stage imaxPW; a zero limit is reported as a wire without yield limits.
        If FdhE_by_AT <> 0 Then
            CalcString1 = CalcString1 + tempSpace1 + "*Ultimate Capacity, Stage " + imaxPW.ToString + "=  " + StrOutPlaneB + "min(Geotech Capacity, Structural Capacity) / Spacing = min(" + strOutPlane + System.Math.Round(SP.PultGEO(imaxPW), 3).ToString + "," & System.Math.Round(SP.PultSTR(imaxPW), 3).ToString & ")/ " & SP.S.ToString & " = " & System.Math.Round(FdhE_by_AT, 3).ToString & " " & MyI.UnitF + "/" + MyI.UnitL + vbNewLine
        Else
            CalcString1 = CalcString1 + tempSpace1 + "*No yield limits specified for wire support" + vbNewLine
        End If

        Dim StrSlave As String = ""
        If SP.IsSlave = True Then StrSlave = " slave"
        ' WIRE fields in order: element, wall, elevation, material, stiffness, prestress, angle, a
        ' literal 0, yield limit, then an optional slave flag; the line ends with an empty line.
        MyStr = tempSpace1 + "WIRE " + ename + " " + wname + " " + SP.Z.ToString + " " + mat + " " + a_Eq_times_L.ToString + " " + Prestress.ToString + " " + myAngle.ToString + " 0 " + FdhE_by_AT.ToString + StrSlave + vbNewLine + vbNewLine
        Return MyStr
    End Function

    ''' <summary>
    ''' Emits a WIRE with a fixed stiffness of 100000, zero prestress and zeros for angle and
    ''' limits. Unlike the helical version, it has no indent prefix and no blank line after it.
    ''' </summary>
    Function PAR_GEN_WIRE_ForFixed(ename As String, wname As String, ByRef SP As MOD_Supports.Support, ByRef mat As String, MyN As Integer, MyU As Integer, ByRef MyI As MODprojectInfo.ProjectInformation) As String
        ' Note Cable model with 0 cable stiffness is problematic , so we use large stiffness
        Dim MyStr As String = ""
        Dim a_Eq_times_L As Double
        Dim ConvL As Double = 144
        Dim Prestress As Double = 0
        Dim FdhE_by_AT As Double = 0
        If MyU = 2 Then ConvL = 10000
        If MyU >= 2 Then ConvL = 1 / (MyI.ConvDX) ^ 2
        a_Eq_times_L = 100000
        a_Eq_times_L = a_Eq_times_L * (1)
        Dim StrSlave As String = ""
        If SP.IsSlave = True Then StrSlave = " slave"
        MyStr = "WIRE " + ename + " " + wname + " " + SP.Z.ToString + " " + mat + " " + a_Eq_times_L.ToString + " " + Prestress.ToString + " 0  0 0" + StrSlave + vbNewLine
        Return MyStr
    End Function

    ''' <summary>
    ''' Finds the active stage with the lowest geotechnical capacity from a full pile analysis. It
    ''' reads the P-y curve at half that capacity and takes the secant stiffness per unit wall
    ''' length as a CELA translational spring. Rotation stiffness is 0.
    ''' </summary>
    Function PAR_GEN_CELA_fromPileSupport(ename As String, wname As String, ByRef SP As MOD_Supports.Support, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MySoils As List(Of MODsoils.Soil), ByRef P3 As MOD_3D_Project.Project3D_Deep) As String
        Dim MyStr As String = ""
        Dim krot_Deg As Double
        Dim ktrans As Double
        Dim force_Knot As Double = 1
        Dim cos1 As Double, cos2 As Double
        Dim tempStr As String = ""
        Dim SPMIN As Integer
        Dim ImaxStage As Integer
        Dim SPfound As Boolean = False
        'find minimum capacity stage for py analysis

        For i = 0 To SP.IsActive.GetUpperBound(0)
            If SP.IsActive(i) = True Then
                SPMIN = i
                SPfound = True
                Exit For
            End If
        Next
        If SPfound = False Then
            Return ""
        End If
        Dim HP As New MOD_HelicalPileResults.HelicalPileResults
        ' The pile analysis covers every stage, so capacities and P-y curves of all stages are
        ' indexable by stage number below.
        HP = MOD_SupportElementCalculator.SupportElementCalculator.PerformSupportPileAnalysisAllStages(DS, SP, MySoils, DS.UseFE, P3)
        ImaxStage = SPMIN
        Dim MinCapacity As Double = HP.PultGEO(SPMIN)
        ' Only active stages compete; on equal capacities the earlier stage is kept because the
        ' test is strictly less than.
        For i = 0 To SP.IsActive.GetUpperBound(0)
            If SP.IsActive(i) = True Then
                If HP.PultGEO(i) < MinCapacity Then
                    ImaxStage = i
                    MinCapacity = HP.PultGEO(i)
                End If
            End If
        Next

        ' The target load is half the minimum capacity; for example a minimum of 40 gives 20.
        Dim Py_1_3 As Double = MinCapacity * 0.5
        Dim yMIN As Double
        ' When the lookup on the stage's P-y curve succeeds, yMIN is the deflection at the target
        ' load. The secant stiffness is then load/deflection/(S x ConvDX); for example 20/0.5/(2 x
        ' 1) = 20. If the lookup fails, 100 is used.
        If Find_VALatX(HP.PYresponse(ImaxStage).P, HP.PYresponse(ImaxStage).y, Py_1_3, yMIN, 0) = True Then
            ktrans = Py_1_3 / yMIN / (SP.S * MyI.ConvDX)
        Else
            ktrans = 100
        End If
        ' Because krot_Deg is fixed at 0, cos1 ends 0 and cos2 ends cos(SP.Angle). The zeroing of
        ' cos2 for a zero ktrans is undone by the following step, since both stiffnesses are then
        ' 0.
        krot_Deg = 0
        cos1 = 0
        cos2 = System.Math.Cos(SP.Angle * Math.PI / 180)
        If krot_Deg = 0 Then cos1 = 0
        If ktrans = 0 Then cos2 = 0
        If ktrans = 0 And krot_Deg = 0 Then cos2 = System.Math.Cos(SP.Angle * Math.PI / 180)
        MyStr = ("*Elastic spring for pile support:  name  wall z ktranslation krotation  cos1(angle out of plane) cos2(angle from horizontal)") + vbNewLine
        MyStr = MyStr + tempStr
        MyStr = MyStr + "*  Kt= " & (System.Math.Round(ktrans, 5)).ToString + " " + MyI.UnitF + "/" + MyI.UnitL + "^2" + vbNewLine

        Dim strSlave As String = ""
        If SP.IsSlave = True Then strSlave = " slave"
        ' CELA fields follow the header above: element, wall, elevation, translational and
        ' rotational stiffness, cos1, cos2, then an optional slave flag.
        MyStr = MyStr + "CELA " + ename + " " + wname + " " + SP.Z.ToString + " " & (ktrans).ToString + " " & (krot_Deg).ToString + " " & (cos1).ToString + " " & (cos2).ToString + strSlave + vbNewLine
        Return MyStr
    End Function

    ''' <summary>
    ''' Writes one BEAM line between elevations Z1 and Z2, with the thickness rounded to 6 decimals
    ''' and " slave" appended when IsSlaveB is True.
    ''' </summary>
    Function PAR_GEN_BEAM(ByRef ename As String, ByRef wname As String, Z1 As Double, Z2 As Double, mat As String, th As Double, erc1 As String, erc2 As String,
                          ByVal IsSlaveB As Boolean) As String
        Dim MyStr As String = ""
        Dim strSlave As String
        If IsSlaveB = True Then
            strSlave = " slave"
        End If
        MyStr = "BEAM " + ename + " " + wname + " " + Z1.ToString + " " + Z2.ToString + " " + mat + " " + Math.Round(th, 6).ToString + " " + erc1 + " " + erc2 + strSlave + vbNewLine
        Return MyStr
    End Function

    ''' <summary>
    ''' Returns the wall thickness for the analysis. Unless ShapeType is 2 with hoop action
    ''' considered, the thickness is that of a solid rectangular strip with the same inertia per
    ''' unit length. Otherwise it comes from the axisymmetric routine. Annotation is only written
    ''' when OptionIgnoreParatieCommentsB is False.
    ''' </summary>
    Function PAR_GEN_WALL_TH(ByRef MyW As MOD_Walls.Wall, ByRef Emat As Double, MyU As Integer, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef CalcString1 As String, tempSpace1 As String, ByRef UseKingPiles As Boolean, ShapeType As Integer, ByRef Wi As MOD_WallTemplate.WallInstance, ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef IgnoreHoopAct As Boolean) As Double
        Dim strI As Double 'moment of inertia
        Dim ConvL3 As Double
        Dim MyStr As String = ""
        Dim isokAct As Boolean = True 'assume steel only
        Dim th As Double
        Select Case ShapeType
            Case 2
                If IgnoreHoopAct = False Then
                    isokAct = False
                End If
        End Select
        Dim MyStr2 As String
        If isokAct = True Then
            ' PAR_GEN_WALL_I returns the inertia per unit length and fills MyStr with its own
            ' derivation, which becomes the start of CalcString1 below.
            strI = PAR_GEN_WALL_I(MyW, MyU, Emat, MyI, MyStr, tempSpace1, UseKingPiles, P3)
            ConvL3 = strI
            ' Inverting I = th^3/12 gives th = (12 I)^(1/3); for example I = 0.08333 gives th = 1.
            th = (12 * ConvL3) ^ (1 / 3)
            If OptionIgnoreParatieCommentsB = False Then
                ' This branch replaces CalcString1 with the inertia derivation, while the
                ' axisymmetric branch appends to whatever CalcString1 already holds.
                CalcString1 = MyStr
                CalcString1 = CalcString1 + tempSpace1 & "*Now calculate Equivalent Wall Thickness from Ixx/Length" & vbNewLine
                CalcString1 = CalcString1 + tempSpace1 & "* Wall thick= (12 x Ixx/L)^(1/3) = (12 x " & Math.Round(ConvL3, 5).ToString & ")^(1/3) = " & Math.Round(th, 5).ToString + " (" + MyI.UnitL + ")" + vbNewLine
            End If
        Else  'shape type=2
            th = ReturnEffectiveWallAxisymThick(MyW, Emat, True, Wi.L, MyStr2, Wi, P3.GeneralInfo)
            If OptionIgnoreParatieCommentsB = False Then
                CalcString1 += tempSpace1 & "* Wall thickness set from axisymmetric wall configuration with tolerance limits" & vbNewLine
                CalcString1 += MyStr2
            End If
        End If
        Return th
    End Function

    ''' <summary>
    ''' Writes concrete and steel wall materials, plus a user-beam material for WallType 6. Each is
    ''' named with the prefix MyN and has its modulus scaled by Ecol: 1000 by default, 144 for MyU =
    ''' 1, and ConvE x ConvEL for MyU of 2 or more.
    ''' </summary>
    Function PAR_ADD_WALLMAT(ByRef MyW As MOD_Walls.Wall, MyN As Integer, MyU As Integer, ByRef MyI As MODprojectInfo.ProjectInformation) As String
        Dim MyStr As String = ""
        Dim Ecol As Double = 1000
        If MyU = 1 Then Ecol = 144
        If MyU >= 2 Then Ecol = MyI.ConvE * MyI.ConvEL
        MyStr = "mate " + MyN.ToString + "_WCONC " & (MyW.Econc * Ecol).ToString + vbNewLine
        MyStr = MyStr + "mate " + MyN.ToString + "_WSTEEL " & (MyW.Esteel * Ecol).ToString + vbNewLine
        If MyW.WallType = 6 Then
            ' Only the first user beam's modulus is used for the user material.
            MyStr = MyStr + "mate " + MyN.ToString + "_WUSER " & (MyW.UserBeams(0).E * Ecol).ToString + vbNewLine
        End If
        Return MyStr
    End Function

    ''' <summary>
    ''' Stage 0 adds the wall beam if it starts active. Later stages emit a command only when
    ''' BaseWallIsActive differs from the previous stage: ADD when it turns on, REMOVE when it turns
    ''' off. ST must have an entry for stage MyN-1.
    ''' </summary>
    Function AddParatieWallBeam(ByRef ST As List(Of Stage), ByRef MyName As String, ByRef MyN As Integer, ByRef tempSpace As String) As String
        Dim result As String
        Dim MyStr As String = ""
        If MyN = 0 Then
            If ST(MyN).BaseWallIsActive = True Then
                MyStr = tempSpace & "ADD " & MyName + vbNewLine
            End If
        Else
            If ST(MyN).BaseWallIsActive <> ST(MyN - 1).BaseWallIsActive Then
                If ST(MyN).BaseWallIsActive = True Then
                    MyStr = tempSpace & "ADD " & MyName + vbNewLine
                Else
                    MyStr = tempSpace & "REMOVE " & MyName + vbNewLine
                End If
            End If
        End If
        If MyStr <> "" Then
            result = MyStr
        End If
        Return result
    End Function

    ''' <summary>
    ''' Splits each support of the chosen kind into its runs of consecutive active stages over
    ''' stages 0 to nST1, and appends one entry per run to the four parallel ByRef arrays. For
    ''' example, activity F,T,T,F,T with nST1 = 4 gives (add 1, remove 3) and (add 4, remove 5).
    ''' </summary>
    Sub PAR_DET_SUPPORTS(ByRef SP As List(Of MOD_Supports.Support), ByRef sp_TYPE As Integer, ByRef SP_NAME As String(), ByRef SPI As Integer(), ByRef SPADD As Integer(), ByRef SPREMOVE As Integer(), ByRef nST1 As Integer)
        Dim i As Integer
        Dim iST As Integer
        ' counter is shared by all supports, so names such as SPL_0, SPL_1 are unique within a
        ' call. The arrays are resized to exactly counter+1 entries, or left as passed in if
        ' nothing matches.
        Dim counter As Integer = -1
        Dim first_removed As Integer = -1
        For i = 0 To SP.Count - 1
            first_removed = -1
            Select Case sp_TYPE
                Case 0
                    ' Kind 0 takes supports with WallIndex 0 and no end wall; kind 1 takes
                    ' WallIndex 1 with no end wall; kind -1 takes supports spanning wall 0 to 1 in
                    ' either direction.
                    If SP(i).WallIndex = 0 And SP(i).WallIndexEnd <= 0 Then
                        first_removed = -1
                        For iST = 0 To nST1
                            ' A new run opens at an active stage when no run is open; its remove
                            ' stage defaults to nST1+1, meaning it stays active to the last stage.
                            If SP(i).IsActive(iST) = True And first_removed < 0 Then
                                counter = counter + 1
                                'test case of a support removed/ added/ removed
                                ReDim Preserve SP_NAME(counter)
                                ReDim Preserve SPI(counter)
                                ReDim Preserve SPADD(counter)
                                ReDim Preserve SPREMOVE(counter)
                                SP_NAME(counter) = "SPL_" + counter.ToString
                                SPI(counter) = i
                                SPADD(counter) = iST
                                SPREMOVE(counter) = nST1 + 1
                                first_removed = 0
                            End If
                            ' The first inactive stage after a run closes it and records that
                            ' stage as its remove stage.
                            If SP(i).IsActive(iST) = False And first_removed = 0 Then
                                SPREMOVE(counter) = iST
                                first_removed = -1
                            End If
                        Next
                    End If
                Case 1 'strut
                    If SP(i).WallIndex = 1 And SP(i).WallIndexEnd <= 0 Then
                        first_removed = -1
                        For iST = 0 To nST1
                            If SP(i).IsActive(iST) = True And first_removed < 0 Then
                                counter = counter + 1
                                'test case of a support removed/ added/ removed
                                ReDim Preserve SP_NAME(counter)
                                ReDim Preserve SPI(counter)
                                ReDim Preserve SPADD(counter)
                                ReDim Preserve SPREMOVE(counter)
                                SP_NAME(counter) = "SPR_" + counter.ToString
                                SPI(counter) = i
                                SPADD(counter) = iST
                                SPREMOVE(counter) = nST1 + 1
                                first_removed = 0
                            End If
                            If SP(i).IsActive(iST) = False And first_removed = 0 Then
                                SPREMOVE(counter) = iST
                                first_removed = -1
                            End If
                        Next
                    End If
                ' Kinds 2, 4 and 5 add no entries.
                Case 2 'ground
                Case -1 'slab
                    If SP(i).WallIndex = 0 And SP(i).WallIndexEnd = 1 Then
                        first_removed = -1
                        For iST = 0 To nST1
                            If SP(i).IsActive(iST) = True And first_removed < 0 Then
                                counter = counter + 1
                                ReDim Preserve SP_NAME(counter)
                                ReDim Preserve SPI(counter)
                                ReDim Preserve SPADD(counter)
                                ReDim Preserve SPREMOVE(counter)
                                SP_NAME(counter) = "SPB_" + counter.ToString
                                SPI(counter) = i
                                SPADD(counter) = iST
                                SPREMOVE(counter) = nST1 + 1
                                first_removed = 0
                            End If
                            If SP(i).IsActive(iST) = False And first_removed = 0 Then
                                SPREMOVE(counter) = iST
                                first_removed = -1
                            End If
                        Next
                    End If
                    If SP(i).WallIndex = 1 And SP(i).WallIndexEnd = 0 Then
                        first_removed = -1
                        For iST = 0 To nST1
                            If SP(i).IsActive(iST) = True And first_removed < 0 Then
                                counter = counter + 1
                                ReDim Preserve SP_NAME(counter)
                                ReDim Preserve SPI(counter)
                                ReDim Preserve SPADD(counter)
                                ReDim Preserve SPREMOVE(counter)
                                SP_NAME(counter) = "SPB_" + counter.ToString
                                SPI(counter) = i
                                SPADD(counter) = iST
                                SPREMOVE(counter) = nST1 + 1
                                first_removed = 0
                            End If
                            If SP(i).IsActive(iST) = False And first_removed = 0 Then
                                SPREMOVE(counter) = iST
                                first_removed = -1
                            End If
                        Next
                    End If
                Case 4 'benchmark results
                Case 5 'user specified
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Returns a VARIABLE line for one tieback run at stage MyN, or an empty string. The support
    ''' must be active at MyN, and MyN must lie after its add stage and no later than its remove
    ''' stage, so the add stage itself gets no variable. Only support Type 0 whose tieback, selected
    ''' by SP.Index, is not a wire produces output.
    ''' </summary>
    Function PAR_GenerateVariableFor_SingleSupport(ByRef MyN As Integer, ByRef SPname As String, ByRef SPadd As Integer, ByRef SPremove As Integer, ByRef SP As MOD_Supports.Support, ByRef tempSpace As String, ByRef P3 As MOD_3D_Project.Project3D_Deep) As String
        Dim MyStr As String
        Dim myStage As Integer = SP.Index
        Dim nStages As Integer = SP.IsActive.GetUpperBound(0)
        Dim Use1 As Boolean
        Dim NameStr As String = ""
        Dim Val0 As String = ""
        Dim Val1 As String = ""
        If SP.IsActive(MyN) = False Then Return ""
        If MyN > SPadd And MyN <= SPremove Then
            'ok
        Else
            Return ""
        End If
        NameStr = SPname
        Select Case SP.Type
            Case 0 'pile support for Tieback
                If P3.Tiebacks(myStage).UseWire = True Then
                    Return ""
                End If
                Val0 = 0
                ' The upper value is capacity per spacing to 3 decimals; for example Pult 30 and S
                ' 2 give "VARIABLE SPL_0 0 15". A capacity that rounds to 0 sets the lower value
                ' to -0.01.
                Val1 = Math.Round(SP.Pult(MyN) / SP.S, 3)
                If Val1 = 0 Then Val0 = -0.01
                Use1 = True
            Case 1 'strut
                Return ""
            Case 2 'ground
                Return ""
            Case 3 'slab
                Return ""
            Case 4 'benchmark results
                Return ""
            Case 5 'user specified
                Return ""
        End Select
        If Use1 = True Then
            MyStr = tempSpace + "VARIABLE " + NameStr + " " + Val0 + " " + Val1 + vbNewLine
            Return MyStr
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Walks every entry of the arrays filled by PAR_DET_SUPPORTS and gathers, for stage MyN, an
    ''' annotation line with support index and elevation rounded to 3 decimals, followed by the
    ''' entry's VARIABLE line. Any exception stops the walk and returns what was gathered so far.
    ''' </summary>
    Function PAR_GenerateVariableCapacityForSupports(ByRef MyN As Integer, ByRef SPnames As String(), ByRef SPadd As Integer(), ByRef SPremove As Integer(), ByRef SPindex As Integer(), ByRef SP As List(Of MOD_Supports.Support), ByRef tempSpace As String, ByRef P3 As MOD_3D_Project.Project3D_Deep) As String
        Dim result As String
        Try
            Dim MyStr As String
            Dim sp_ID As Integer
            For sp_ID = 0 To SPnames.GetUpperBound(0)
                MyStr = ""
                MyStr = PAR_GenerateVariableFor_SingleSupport(MyN, SPnames(sp_ID), SPadd(sp_ID), _
                                                                SPremove(sp_ID), SP(SPindex(sp_ID)), _
                                                                tempSpace, P3)
                If MyStr <> "" Then
                    result = result + tempSpace + "*Variable command, stage " & MyN.ToString + " for tieback  support " & SPindex(sp_ID).ToString + _
                                                                    ", at elevation " + System.Math.Round(SP(SPindex(sp_ID)).Z, 3).ToString + " " + P3.GeneralInfo.UnitL + vbNewLine
                    result = result + MyStr
                End If
            Next
        Catch ex As Exception

        End Try
        Return result
    End Function

    ''' <summary>
    ''' Same walk as for tiebacks but for slab and strut entries, with no annotation lines; text
    ''' accumulates in the function's own return variable, and an exception ends the loop with the
    ''' text gathered so far.
    ''' </summary>
    Function PAR_GenerateVariableForSlabsStruts(ByRef MyN As Integer, ByRef SPname As String(), ByRef SPadd As Integer(), ByRef SPremove As Integer(), ByRef SP_Index As Integer(), ByRef SP As List(Of MOD_Supports.Support), ByRef tempSpace As String) As String
        Try
            Dim MyStr As String
            Dim sp_ID As Integer
            For sp_ID = 0 To SPname.GetUpperBound(0)
                MyStr = ""
                MyStr = PAR_GenerateVariableFor_Slab(MyN, SPname(sp_ID), SPadd(sp_ID), _
                                                    SPremove(sp_ID), SP(SP_Index(sp_ID)), _
                                                     tempSpace)
                If MyStr <> "" Then
                    PAR_GenerateVariableForSlabsStruts = PAR_GenerateVariableForSlabsStruts + MyStr
                End If
            Next
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Returns a VARIABLE line for a strut or slab run at stage MyN, including its add stage, or an
    ''' empty string. A line is written only when the stage brings a new or non-zero load or thermal
    ''' strain as tested below. Other support types produce nothing.
    ''' </summary>
    Function PAR_GenerateVariableFor_Slab(ByRef MyN As Integer, ByRef SPname As String, ByRef SPadd As Integer, ByRef SPremove As Integer, ByRef SP As MOD_Supports.Support, ByRef tempSpace As String) As String
        Dim MyStr As String
        Dim myStage As Integer = SP.Index
        Dim nStages As Integer = SP.IsActive.GetUpperBound(0)
        Dim Use1 As Boolean
        Dim NameStr As String = ""
        Dim Val0 As String = ""
        Dim Val1 As String = ""
        Dim Val2 As String = ""
        Dim ValComment As String = ""
        If SP.IsActive(MyN) = False Then Return ""
        If MyN >= SPadd And MyN <= SPremove Then
            'ok
        Else
            Return ""
        End If
        NameStr = SPname
        Select Case SP.Type
            Case 0 'pile support for Tieback
            Case 1 'strut
                ' For a strut, the values are compression limit -PultSTR/S, tension 0 and thermal
                ' strain. They are written at the add stage if the strain is non-zero, and later
                ' only when the strain changed from the previous stage. For example PultSTR 100
                ' and S 4 give -25.
                If MyN > SPadd Then
                    ' Max keeps the previous-stage index from going below 0.
                    If SP.ThermalE(MyN) <> SP.ThermalE(System.Math.Max(MyN - 1, 0)) Then
                        Val0 = Math.Round(-SP.PultSTR(MyN) / SP.S, 4)
                        Val1 = 0
                        Val2 = SP.ThermalE(MyN)
                        Use1 = True
                    End If
                ElseIf MyN = SPadd Then
                    If SP.ThermalE(MyN) <> 0 Then
                        Val0 = Math.Round(-SP.PultSTR(MyN) / SP.S, 4)
                        Val1 = 0
                        Val2 = SP.ThermalE(MyN)
                        Use1 = True
                    End If
                End If
                If Use1 = True Then
                    ValComment = tempSpace + "*Variable for strut support " + SPname + vbNewLine
                    ValComment = ValComment + tempSpace + "*          Name   Compression Tension=0   Thermal Strain" + vbNewLine
                End If
            Case 2 'ground

            Case 3 'slab
                ' After the add stage, a slab gets a line when wL or the thermal strain changed,
                ' or when wL or uBottom is non-zero. The first value is wL minus uBottom; for
                ' example 10 and 3 give 7.
                If MyN > SPadd Then
                    ' SP_Slab_Surcharge_stress(wL)
                    If SP.wL(MyN) <> SP.wL(System.Math.Max(MyN - 1, 0)) Or SP.ThermalE(MyN) <> SP.ThermalE(System.Math.Max(MyN - 1, 0)) _
                       Or SP.wL(MyN) <> 0 Or SP.uBottom(MyN) <> 0 Then
                        Val0 = SP.wL(MyN) - SP.uBottom(MyN)
                        Val1 = SP.ThermalE(MyN)
                        Use1 = True
                    End If
                ElseIf MyN = SPadd Then
                    ' At the add stage a slab line needs a non-zero thermal strain or wL; a
                    ' non-zero uBottom alone does not trigger it here.
                    If SP.ThermalE(MyN) <> 0 Or SP.wL(MyN) <> 0 Then
                        Val0 = SP.wL(MyN) - SP.uBottom(MyN)
                        Val1 = SP.ThermalE(MyN)
                        Use1 = True
                    End If
                End If
                If Use1 = True Then
                    ValComment = tempSpace + "*Variable for slab support " + SPname + vbNewLine
                    ValComment = ValComment + tempSpace + "*          Name   Surcharge-Ubottom,   Thermal Strain" + vbNewLine
                End If
            Case 4 'benchmark results

            Case 5 'user specified
        End Select
        If Use1 = True Then
            ' Struts fill Val2, so their line carries three values; slab lines carry two.
            If Val2 = "" Then
                MyStr = tempSpace + "VARIABLE " + NameStr + " " + Val0 + " " + Val1 + vbNewLine
            Else
                MyStr = tempSpace + "VARIABLE " + NameStr + " " + Val0 + " " + Val1 + " " + Val2 + vbNewLine
            End If
            Return MyStr
        Else
            Return ""
        End If
    End Function

End Module
End Namespace
