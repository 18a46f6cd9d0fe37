' Works out the minimum required wall section and redesigns soldier pile and sheet pile wall
' sections from staged analysis results. DET_ReqWall fills working copies of the results and
' section, can swap node moments for statistical confidence extremes, and passes the copies to
' Redesign_Wall_WithSupports. It copies the redesigned section to the output wall only when that
' call succeeds. Redesign_Wall_DetCritical finds, for each moment sign, the governing node and
' stage. The two Redesign_ functions take such node and stage indices, with unbraced lengths like
' those from the Lu_Wall_At_I functions, check both cases and optimize the section against the one
' that governs.
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MOD_FileIO
Imports DEEPEX2014.MOD_Utility
Imports DEEPEX2014.MOD_SteelBeams
Imports DEEPEX2014.MOD_Stages
Imports DEEPEX2014.MOD_StageClass
Imports DEEPEX2014.MOD_SteelCodes
Imports DEEPEX2014.MOD_Loads
Imports DEEPEX2014.MOD_SoilPropertiesREV
Imports DEEPEX2014.MODmodelOptimizer
Imports DEEPEX2014.MOD_SoilStrength
Imports System.Windows.Forms
Imports System.Math
Imports DEEPEX2014.DetBrace
Imports DEEPEX2014.DeepExResults
Imports DEEPEX2014.Drawing2D
Imports DEEPEX2014.MOD_SoilCodes
Imports DEEPEX2014.InSoilCodes
Imports DEEPEX2014.MOD_EarQuake
Imports DEEPEX2014.MOD_Steel08ASCE63
Imports DEEPEX2014.MODvbFileIO
Imports DEEPEX2014.MOD_SoilPropertyClass
Imports DEEPEX2014.ABIM_Type_21
Imports DEEPEX2014.MOD_ScratchWriter
Imports DEEPEX2014.MODwallsMethods
Imports DEEPEX2014.MOD_WallTemplate
Imports DEEPEX2014.MOD_WallProperties
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MOD_UserXMLresults
Imports DEEPEX2014.MOD_XmlResults
Imports DEEPEX2014.MODxmlDeepEX
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_WallSteelMat
Imports DEEPEX2014.MOD_SteelBeamCalculator
Imports DEEPEX2014.MOD_WallAnalysis
Imports DEEPEX2014.MOD_WallResults
Imports DEEPEX2014.MOD_ModelConditions
Imports DEEPEX2014.MOD_Supports
Imports DEEPEX2014.MOD_PileImplementation
Imports DEEPEX2014.MOD_ImportABIM
Imports DEEPEX2014.MOD_Redesign
Imports DEEPEX2014.MOD_SheetPiles
Imports DEEPEX2014.MOD_ModelOptimizer
Imports MathNet.Numerics
Imports DEEPEX2014.MODplanarWall
Imports DEEPEX2014.MOD_ReportConfig
Imports GeometryLibNet.PointWallSystem
Imports DEEPEX2014.MOD_SectionProperties
Imports DEEPEX2014.MOD_DrawDeepEX2D
Imports DEEPEX2014.MODmathFunctions
Imports DEEPEX2014.MOD_DeepEx_Manuals
Imports DEEPEX2014.MOD_WallCalcs
Imports DEEPEX2014.MOD_NewExtremis
Imports DEEPEX2014.MOD_FixedEndBeams
Imports DEEPEX2014.MOD_InternalForces
Imports DEEPEX2014.MOD_EpPile
Imports DEEPEX2014.MOD_SheetPileCorrosion
Imports DEEPEX2014.MOD_SoilCodeEvaulations
Imports DEEPEX2014.MOD_ContourPainter
Imports DEEPEX2014.MOD_SupportsToString
Imports DEEPEX2014.MOD_SupportsReactions
Namespace DEEPEX2014
Partial Module MOD_Walls
    ''' <summary>
    ''' Returns True only when at least one support exists and the support-based redesign succeeds.
    ''' All edits are made on WtempR and WtempW. MyWreq is written only on success; otherwise a
    ''' warning is shown or logged and MyWreq keeps its old contents.
    ''' </summary>
    Public Function DET_ReqWall(ByRef MyW As WallResults, ByRef ST As List(Of Stage), ByRef MyWreq As Wall, ByRef SP As List(Of Support), ByRef DEEP_REDtemp As DEEP_Redesign, ByRef MyI As ProjectInformation, SetConfidenceB As Boolean, ByRef DS As DesignSection, ByRef UserSoilCodeIndex1 As Integer, ByRef Windex As Integer, ByRef Wsec As Wall, ByRef Winst As WallInstance, ByRef MyScratch As ScratchWriter, ByRef P3 As Project3D_Deep) As Boolean
        Dim WtempR As New WallResults
        Dim WtempW As New Wall
        Dim Ipi As New ProjectInformation
        Dim ok As Boolean = False
        Ipi = MyI
        Try
            Try
                ' WtempR is filled from MyW, so the confidence moment swap below acts on the
                ' working results and not on MyW.
                CopyWall(MyW, WtempR, ST.Count - 1, True, True, True, False, False, DS, False, -1, True, True, False, Windex, True, False, False)
                CopyWallSection(Wsec, WtempW, True, True, True)
                If SetConfidenceB Then
                    Dim ex As String
                    ' If any stage's spring has failed, the function returns False at once. The
                    ' redesign is skipped, and so is the later "can not be determined" warning.
                    For i = 0 To ST.Count - 1
                        If ST(i).STAT_ConfidenceParameters.SpringHasFailed Then
                            ex = "Statistical Confidence Level Moments can not be determined." & vbNewLine
                            ex += "Failure results are likely greater % than confidence level limits."
                            If RunInSilentMode = False Then MsgBox(ex, MsgBoxStyle.OkOnly, MyProgName & ": Warning")
                            If MyScratch IsNot Nothing Then MyScratch.WriteMSG("        " & ex)
                            Return ok
                        End If
                        ' RES.M is indexed (node, stage). Each node moment in stage i is replaced
                        ' by a sign-matched extreme: a node with M = 12 becomes -Mmax, and a node
                        ' with M = -7 becomes -Mmin.
                        For j = 0 To WtempR.RES.M.GetUpperBound(0)
                            If WtempR.RES.M(j, i) >= 0 Then
                                WtempR.RES.M(j, i) = -ST(i).STAT_ConfidenceParameters.Mmax
                            Else
                                WtempR.RES.M(j, i) = -ST(i).STAT_ConfidenceParameters.Mmin
                            End If
                        Next
                    Next
                End If
            Catch ex As Exception
                MsgBox(ex.ToString, MsgBoxStyle.OkOnly, MyProgName & ": Error Copying to Req Wall Parameters")
                Return ok
            End Try
            ' With an empty support list no redesign runs. ok stays False, which leads to the
            ' warning below.
            If SP.Count - 1 >= 0 Then
                ' The redesign works on the working copies. On success WtempW holds the redesigned
                ' section that is copied out below.
                ok = Redesign_Wall_WithSupports(Winst, ST, SP, DEEP_REDtemp, Ipi, 0, DS, UserSoilCodeIndex1, WtempR, WtempW, P3, -1)
            End If
        Catch ex As Exception
            If RunInSilentMode = False Then MsgBox(ex.ToString, MsgBoxStyle.OkOnly, MyProgName & ": Error Determining Req Wall Parameters")
            If MyScratch IsNot Nothing Then MyScratch.WriteMSG("        " & ex.ToString)
        End Try
        Try
            Try
                ' MyWreq changes only when the redesign reported success.
                If ok = True Then
                    CopyWallSection(WtempW, MyWreq, True, True, True)
                Else
                    Dim ex As String
                    ex = "Minimum structural required wall properties" & vbNewLine
                    ex += "Can not be determined."
                    If RunInSilentMode = False Then MsgBox(ex, MsgBoxStyle.OkOnly, MyProgName & ": Warning")
                    If MyScratch IsNot Nothing Then MyScratch.WriteMSG("        " & ex)
                End If
            Catch ex As Exception : MsgBox(ex.ToString, MsgBoxStyle.OkOnly, MyProgName & ": Error Copying to Req Wall Parameters")
            End Try
        Catch ex As Exception : MsgBox(ex.ToString, MsgBoxStyle.OkOnly, MyProgName & ": Error Determining Req Wall Parameters")
        End Try
        Return ok
    End Function

    ''' <summary>
    ''' Two passes over every stage and node in the stage's active wall range. Pass one picks the
    ''' largest |M / Mult| ratio: MultL for M &gt;= 0 (left) and MultR for M &lt; 0 (right). Pass
    ''' two looks at nodes whose multiplier is zero and compares raw moments with the pick so far.
    ''' The left side takes a larger M and the right side a more negative M. Moments come back as
    ''' magnitudes and axial loads keep their sign. If nothing qualifies, the indices and values
    ''' stay 0.
    ''' </summary>
    Public Sub Redesign_Wall_DetCritical(ByRef MyW As WallResults, ByRef ST As List(Of Stage), ByRef MmaxR As Double, ByRef MmaxL As Double, ByRef PmaxR As Double, ByRef PmaxL As Double, ByRef LuxL As Double, ByRef LuxR As Double, ByRef iCritL As Integer, ByRef iCritR As Integer, ByRef nCritL As Integer, ByRef nCritR As Integer)
        Dim Mtest As Double
        Dim MmL, MmR, PmL, PmR As Double
        Dim iCL, iCR, nCL, nCR As Integer
        Dim LuL, LuR As Double
        Dim nStages As Integer = ST.Count - 1
        ' LuL and LuR start at 0, so a node is picked in pass one only if its ratio is above zero.
        Mtest = 0
        For j = 0 To nStages
            For i = 0 To MyW.Nd
                ' Nodes above the stage's active top or below its active bottom are skipped for
                ' that stage.
                If MyW.RES.EL(i) > ST(j).WallTopActive Then GoTo Jmp001
                If MyW.RES.EL(i) < ST(j).WallBottomActive Then GoTo Jmp001
                ' Example: M = 50 with MultL = 200 gives 0.25. This node replaces the current left
                ' pick only if no earlier node gave more than 0.25.
                If MyW.RES.MultL(i, j) <> 0 And MyW.RES.M(i, j) >= 0 Then
                    Mtest = Abs(MyW.RES.M(i, j) / MyW.RES.MultL(i, j))
                    If Mtest > LuL Then
                        LuL = Mtest : iCL = i : nCL = j : PmL = MyW.RES.P(i, j) : MmL = MyW.RES.M(i, j)
                    End If
                End If
                If MyW.RES.MultR(i, j) <> 0 And MyW.RES.M(i, j) < 0 Then
                    Mtest = Abs(MyW.RES.M(i, j) / MyW.RES.MultR(i, j))
                    If Mtest > LuR Then
                        LuR = Mtest : iCR = i : nCR = j : PmR = MyW.RES.P(i, j) : MmR = MyW.RES.M(i, j)
                    End If
                End If
Jmp001:
            Next
        Next
        ' Pass two can override pass one. If pass one chose MmL = 30, a zero-multiplier node with
        ' M = 45 becomes the left critical point, even though its ratio was never compared.
        For j = 0 To nStages
            For i = 0 To MyW.Nd
                If MyW.RES.EL(i) > ST(j).WallTopActive Then GoTo Jmp002
                If MyW.RES.EL(i) < ST(j).WallBottomActive Then GoTo Jmp002
                If MyW.RES.MultL(i, j) = 0 Then
                    If MyW.RES.M(i, j) > MmL Then
                        iCL = i : nCL = j : PmL = MyW.RES.P(i, j) : MmL = MyW.RES.M(i, j)
                    End If
                End If
                If MyW.RES.MultR(i, j) = 0 Then
                    If MyW.RES.M(i, j) < MmR Then
                        iCR = i : nCR = j : PmR = MyW.RES.P(i, j) : MmR = MyW.RES.M(i, j)
                    End If
                End If
Jmp002:
            Next
        Next
        ' Moment outputs are absolute values, so a right-side pick of -80 is returned as 80.
        iCritL = iCL
        nCritL = nCL
        PmaxL = PmL
        MmaxL = Abs(MmL)
        iCritR = iCR
        nCritR = nCR
        PmaxR = PmR
        MmaxR = Abs(MmR)
    End Sub


    ''' <summary>
    ''' Returns the unbraced length at elevation ELcheck for stage MyN. Above the excavation level,
    ''' the bounds are the excavation level plus every support active in that stage, attached to
    ''' wall Windex at either end, and above excavation. Below excavation the result is LUbelow.
    ''' </summary>
    Public Function Lu_Wall_At_I_wSupports(ByRef MyN As Integer, ByRef MyW As WallResults, ByRef SP As List(Of Support), ByRef ST As List(Of Stage), ByRef ELcheck As Integer, ByRef LUbelow As Double, ByRef Windex As Integer, ByRef AddLuBelowLowestSupport As Boolean)
        ' RES.iExc(MyN) is the node index of the stage's excavation level, and WallEL is that
        ' node's elevation.
        Dim WallEL As Double = MyW.RES.EL(MyW.RES.iExc(MyN))
        Dim Elev(), EL_temp As Double
        Dim TempLu As Double
        Dim nh As Integer = -1
        If ELcheck >= WallEL Then
            For i = 0 To SP.Count - 1
                If SP(i).IsActive(MyN) = True Then
                    If SP(i).WallIndex = Windex Or SP(i).WallIndexEnd = Windex Then
                        If SP(i).Z > WallEL Then
                            nh += 1
                            ReDim Preserve Elev(nh)
                            Elev(nh) = SP(i).Z
                        End If
                    End If
                End If
            Next
            ' The excavation level is always the last, lowest bound. nh = 0 means no support
            ' qualified, so the length is measured from the wall top.
            nh += 1
            ReDim Preserve Elev(nh)
            Elev(nh) = WallEL
            If nh = 0 Then
                TempLu = MyW.RES.Top - ELcheck : GoTo Jmp100
            End If
            If nh >= 0 Then
                ' Simple exchange sort into descending elevation. Supports are strictly above
                ' WallEL, so the excavation level ends up last.
                For j = 0 To nh - 1 ' sort descending
                    For k = j + 1 To nh
                        If Elev(k) > Elev(j) Then
                            EL_temp = Elev(j)
                            Elev(j) = Elev(k)
                            Elev(k) = EL_temp
                        End If
                    Next
                Next
            End If
            ' Example: Top 10, supports at 6 and 3, excavation 0 give Elev = {6, 3, 0}. ELcheck 8
            ' gives 10 - 8 = 2, and ELcheck 4 gives 6 - 3 = 3.
            If ELcheck >= Elev(0) Then
                TempLu = MyW.RES.Top - ELcheck : GoTo Jmp100
            End If
            If ELcheck < Elev(nh) Then ' below the bottom support
                TempLu = LUbelow : GoTo Jmp100
            End If
            ' An elevation exactly on a support matches the span above it first. With the example
            ' above, ELcheck 3 gives 6 - 3 = 3.
            For j = 0 To nh - 1
                If ELcheck <= Elev(j) And ELcheck >= Elev(j + 1) Then
                    TempLu = Elev(j) - Elev(j + 1)
                    ' The lowest span ends at the excavation level. ELcheck 1 gives 3 - 0 = 3,
                    ' plus LUbelow when AddLuBelowLowestSupport is set.
                    If j + 1 = Elev.GetUpperBound(0) Then
                        If AddLuBelowLowestSupport = True Then TempLu += LUbelow
                    End If
                    Exit For
                End If
            Next

        Else
            TempLu = LUbelow : GoTo Jmp100
        End If
Jmp100:
        Lu_Wall_At_I_wSupports = TempLu
    End Function


    ''' <summary>
    ''' Unbraced length with no supports. Above excavation it is the distance from the wall top,
    ''' optionally plus LuBelow; below excavation it is LuBelow. Example: Top 10, ELcheck 4, LuBelow
    ''' 2 gives 6, or 8 with the option.
    ''' </summary>
    Public Function Lu_Wall_At_I_noSupports(ByRef MyN As Integer, ByRef MyW As WallResults, ByRef ST As List(Of Stage), ByRef ELcheck As Double, ByRef LuBelow As Double, ByRef OptionAddLuBelowAboveExcavation As Boolean) As Double
        Dim WallEL As Double = MyW.RES.EL(MyW.RES.iExc(MyN))
        Dim TempLu As Double
        If ELcheck >= WallEL Then
            TempLu = MyW.RES.Top - ELcheck
            If OptionAddLuBelowAboveExcavation Then TempLu = TempLu + LuBelow
        Else
            TempLu = LuBelow
        End If
        Lu_Wall_At_I_noSupports = TempLu
    End Function


#Region "Design Wall Sections"

    ''' <summary>
    ''' Checks the wall beam under the left and right critical cases. The case with the higher
    ''' StressCheck drives the optimization, and a tie goes to the right case. MyW.Beam is assigned
    ''' only when optimization succeeds.
    ''' </summary>
    Public Function Redesign_SoldierPileWall(ByRef MyW As Wall, ByVal nCritL As Integer, ByVal iCritL As Integer, ByVal nCritR As Integer, ByVal iCritR As Integer, ByVal LuXL As Double, ByVal LuXR As Double, ByVal MyS_Code As Integer, ByVal MyR As DEEP_Redesign, ByRef MyU As Integer, ByRef MyI As ProjectInformation, ByRef MySizeStandard As Integer, ByRef MyWres As WallResults, ByRef P3 As Project3D_Deep, ByRef ModOpt As ModelOptimizer, ByRef DS As DesignSection, ByRef UserSoilCodeIndex1 As Integer) As Boolean
        Dim SBc As New SteelBeamCalculator
        Dim sb1 As New SteelBeam
        Dim bcL As New Beam_Check
        Dim bcR As New Beam_Check
        Dim bfL, bfR As New BeamLoad
        Dim stresslog1, stresslog2, stresslogS As String
        Dim ok As Boolean
        Dim Myresults As New MyXML_Result
        sb1 = MyW.Beam
        ' Unit effective length and moment factors. The strong-axis length is the left critical
        ' unbraced length and the weak-axis length is the wall's Lb. Lb takes the larger of the
        ' two, so Lb 2 with Lux 5 gives 5. Self-weight is excluded.
        bcL.Kx = 1 : bcL.Ky = 1 : bcL.CmX = 1 : bcL.CmY = 1 : bcL.Cb = 1 : bcL.AnA = 90 : bcL.AnB = 0
        bcL.Lx = LuXL : bcL.Ly = MyW.Lb : bcL.Lb = Max(MyW.Lb, LuXL) : bcL.IncludeWeight = False
        ' The seismic flag and the allowable overstress come from the critical stage's user soil
        ' code, using its first entry S(0).
        bcL.IsEQK = DS.IsSeismic(nCritL)
        Dim MyUserSoilCode As New General_SoilCode
        DS.Return_TempUserCode(nCritL, UserSoilCodeIndex1, MyUserSoilCode)
        DS.SetBeamCheckOverstress(MyUserSoilCode.S(0), bcL)
        ' The magnitude is used because the moment sign was already handled when the left and
        ' right critical points were chosen.
        bfL.Mx = Abs(MyWres.RES.M(iCritL, nCritL))
        bfL.P = MyWres.RES.P(iCritL, nCritL)
        SBc.Analyze_SteelBeamComb(sb1, bfL, bcL, stresslog1, SteelCodes(MyS_Code), MyU, MyW.SteelMatIndex, MyW.UseDoubleChannel, Myresults, MyI, Nothing)
        bcR.Kx = 1 : bcR.Ky = 1 : bcR.CmX = 1 : bcR.CmY = 1 : bcR.Cb = 1 : bcR.AnA = 90 : bcR.AnB = 0
        bcR.Lx = LuXR : bcR.Ly = MyW.Lb : bcR.Lb = Max(MyW.Lb, LuXR) : bcR.IncludeWeight = False
        bcR.IsEQK = DS.IsSeismic(nCritR)
        MyUserSoilCode = New General_SoilCode
        DS.Return_TempUserCode(nCritR, UserSoilCodeIndex1, MyUserSoilCode)
        DS.SetBeamCheckOverstress(MyUserSoilCode.S(0), bcR)
        bfR.Mx = Abs(MyWres.RES.M(iCritR, nCritR))
        bfR.P = MyWres.RES.P(iCritR, nCritR)
        SBc.Analyze_SteelBeamComb(sb1, bfR, bcR, stresslog2, SteelCodes(MyS_Code), MyU, MyW.SteelMatIndex, MyW.UseDoubleChannel, Myresults, MyI, Nothing)
        Dim bcS As Beam_Check, bfS As BeamLoad
        ' The case with the higher StressCheck is kept for the optimization.
        If bcR.StressCheck >= bcL.StressCheck Then
            bcS = bcR : bfS = bfR
        Else
            bcS = bcL : bfS = bfL
        End If
        Dim steelSecProps As List(Of Double) = ModOpt.ReturnPrefferedWallSizeArray(0, True, MyI)
        ' With an empty SteelBeamsForSoldierPileWalls list, the overload that takes the stress log
        ' string is called. Otherwise the listed beams are passed as candidates.
        ' WL_SP_KeepWithinLimits fills two arguments.
        If ModOpt.SteelBeamsForSoldierPileWalls.Count = 0 Then ok = Optimize_Steel_Beam(sb1, bfS, bcS, stresslogS, SteelCodes(MyS_Code), MyR.WL_SP_KeepWithinLimits, MyR.WL_SP_KeepWithinLimits, MyR.WL_SP_Dplus, MyR.WL_SP_Dminus, MyU, MyI, MySizeStandard, MyW.SteelMatIndex, MyW.UseDoubleChannel, 0, "Optimize steel pile wall: " & MyW.Name, P3.Steel, steelSecProps, -1, False) Else ok = Optimize_Steel_Beam(sb1, bfS, bcS, ModOpt.SteelBeamsForSoldierPileWalls, SteelCodes(MyS_Code), MyR.WL_SP_KeepWithinLimits, MyR.WL_SP_KeepWithinLimits, MyR.WL_SP_Dplus, MyR.WL_SP_Dminus, MyU, MyI, MySizeStandard, MyW.SteelMatIndex, MyW.UseDoubleChannel, 0, "Optimize steel pile wall: " & MyW.Name, P3.Steel, steelSecProps, -1)
        If ok Then
            MyW.Beam = sb1
        End If
        Return ok
    End Function

    ''' <summary>
    ''' Converts the sheet to an equivalent beam using the wall's E, Fy and S, then checks the left
    ''' and right critical cases and optimizes the sheet against whichever gives the higher
    ''' StressCheck. A tie goes to right.
    ''' </summary>
    Public Function Redesign_Wall_SheetPile(ByRef MyW As Wall, ByVal nCritL As Integer, ByVal iCritL As Integer, ByVal nCritR As Integer, ByVal iCritR As Integer, ByVal LuXL As Double, ByVal LuXR As Double, ByVal MyS_Code As Integer, ByVal MyR As DEEP_Redesign, ByRef MyU As Integer, ByRef DS As DesignSection, ByRef Windex As Integer, ByRef MyWres As WallResults, ByVal UserSoilCodeIndex1 As Integer, Optional ByVal OverrideFileNumber As Integer = -1)
        Dim SBc As New SteelBeamCalculator
        Dim sb1 As New SteelBeam
        Dim ss1 As New SheetPile
        Dim bcL As New Beam_Check
        Dim bcR As New Beam_Check
        Dim bfL, bfR As New BeamLoad
        Dim stresslog1 As String = ""
        Dim stresslog2 As String = ""
        Dim stresslogS As String = ""
        Dim ok As Boolean
        Dim Myresults As New MyXML_Result
        ss1 = MyW.Sheet
        Transfer_Sheet_To_Beam(ss1, sb1, MyW.Esteel, MyW.FySteel, MyU, MyW.S)
        bcL.Kx = 1 : bcL.Ky = 1 : bcL.CmX = 1 : bcL.CmY = 1 : bcL.Cb = 1 : bcL.AnA = 90 : bcL.AnB = 0
        ' Ly and Lb are zero, so only strong-axis length enters the sheet pile check.
        bcL.Lx = LuXL : bcL.Ly = 0 : bcL.Lb = 0 : bcL.IncludeWeight = False
        Dim MyUserSoilCode As New General_SoilCode
        DS.Return_TempUserCode(nCritL, UserSoilCodeIndex1, MyUserSoilCode)
        DS.SetBeamCheckOverstress(MyUserSoilCode.S(0), bcL)
        bfL.Mx = Abs(MyWres.RES.M(iCritL, nCritL))
        bfL.P = MyWres.RES.P(iCritL, nCritL)
        Dim min As Double = MyW.Sheet.Tf
        Dim Tf_L, Tf_R As Double
        ' When corrosion is examined for the critical stage, sb1 is adjusted at the critical
        ' node's elevation and Tf_L is set for use in the optimization.
        If DS.Staging(0).S(nCritL).SheetPileCorrosionSettings.ExamineCorrosion Then
            min = DS.Staging(0).S(nCritL).SheetPileCorrosionSettings.AdjustSheetBeamProperties(sb1, MyWres.RES.EL(iCritL), DS.Staging(nWINDEX).S(nCritL), nCritL, MyW.Sheet, Tf_L, DS.Staging(0).MyWall.X, Myresults, DS.ProjectInfo)
        End If
        SBc.Analyze_SteelBeamComb(sb1, bfL, bcL, stresslog1, SteelCodes(MyS_Code), MyU, MyW.SteelMatIndex, False, Myresults, DS.ProjectInfo, Nothing)
        bcR.Kx = 1 : bcR.Ky = 1 : bcR.CmX = 1 : bcR.CmY = 1 : bcR.Cb = 1 : bcR.AnA = 90 : bcR.AnB = 0
        bcR.Lx = LuXR : bcR.Ly = 0 : bcR.Lb = 0 : bcR.IncludeWeight = False
        MyUserSoilCode = New General_SoilCode
        DS.Return_TempUserCode(nCritR, UserSoilCodeIndex1, MyUserSoilCode)
        DS.SetBeamCheckOverstress(MyUserSoilCode.S(0), bcR)
        bfR.Mx = Abs(MyWres.RES.M(iCritR, nCritR))
        bfR.P = MyWres.RES.P(iCritR, nCritR)
        Dim min2 As Double = MyW.Sheet.Tf
        If DS.Staging(0).S(nCritR).SheetPileCorrosionSettings.ExamineCorrosion Then
            min2 = DS.Staging(0).S(nCritR).SheetPileCorrosionSettings.AdjustSheetBeamProperties(sb1, MyWres.RES.EL(iCritR), DS.Staging(nWINDEX).S(nCritR), nCritR, MyW.Sheet, Tf_R, DS.Staging(0).MyWall.X, Myresults, DS.ProjectInfo)
        End If
        SBc.Analyze_SteelBeamComb(sb1, bfR, bcR, stresslog2, SteelCodes(MyS_Code), MyU, MyW.SteelMatIndex, False, Myresults, DS.ProjectInfo, Nothing)
        Dim bcS As Beam_Check, bfS As BeamLoad
        Dim nCritS As Integer
        Dim iCritS As Integer
        Dim min3 As Double = MyW.Sheet.Tf
        Dim Tf_S As Double
        ' Tf_S follows the governing case, so the optimizer sees the flange thickness tied to that
        ' case's corrosion adjustment.
        If bcR.StressCheck >= bcL.StressCheck Then
            bcS = bcR : bfS = bfR : iCritS = iCritR : nCritS = nCritR : min3 = min2 : Tf_S = Tf_R
        Else
            bcS = bcL : bfS = bfL : iCritS = iCritL : nCritS = nCritL : min3 = min : Tf_S = Tf_L
        End If
        ' An empty shared ModelOptimizer.SheetPileList selects the overload with
        ' OverrideFileNumber. Otherwise the list is passed as the candidate set.
        If ModelOptimizer.SheetPileList.Count = 0 Then
            ok = Optimize_Sheet_Pile(MyW, MyW.Sheet, bfS, bcS, stresslogS, SteelCodes(MyS_Code), MyR.WL_SH_KeepSameMan, MyU, Tf_S, DS.ProjectInfo, OverrideFileNumber)
        Else
            ok = Optimize_Sheet_Pile(MyW, MyW.Sheet, bfS, bcS, stresslogS, SteelCodes(MyS_Code), MyR.WL_SH_KeepSameMan, MyU, Tf_S, DS.ProjectInfo, ModelOptimizer.SheetPileList)
        End If
        ' On success, MyW.Beam receives sb1, the beam built from the sheet for the checks above.
        If ok Then
            MyW.Beam = sb1
        End If
        Return ok
    End Function

#End Region

End Module
End Namespace
