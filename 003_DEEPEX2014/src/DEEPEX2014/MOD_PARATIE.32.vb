' Turns a stage's seismic settings into per-layer seismic active and passive coefficients for an
' uphill and a downhill side of a wall, and reports whether any slave element is active. Both
' entry functions run the same gate chain: seismic use on, wall not rigid, Method4 or Method6, a
' nonzero soil-code seismic factor and nonzero accelerations. They then scale the accelerations,
' pick surface slope angles from the driving side, and hand everything to PARATIE_PrepareEQ_KaKp.
' That routine fills eight ByRef arrays per layer through Return_KaEQ and Return_KpEQ. The first
' entry function prints those arrays as "Change" command text; the second leaves them in the
' caller's arrays and returns whether they were filled.
Imports System.Net.Security
Imports System.Net.WebRequestMethods
Imports DEEPEX2014.General_Functions
Imports DEEPEX2014.ModelSpace
Imports DeepEx
Imports Newtonsoft.Json.Linq
Imports TriangleNet.Meshing
Imports DeepExCloud.Util.Ext
Imports System.Linq
Imports DEEPEX2014.MOD_Analysis

Namespace DEEPEX2014
Partial Module MOD_PARATIE

    ''' <summary>
    ''' Returns command text with eight "Change L&lt;n&gt;" lines per boring layer, or an empty
    ''' string when any gate fails. MyFRU and MyFRD must already hold friction angles in column MyN
    ''' for rows 1 to Nlayers.
    ''' </summary>
    Public Function PARATIE_GenerateAutomaticEQ_KaKP_ChangeCommands(ByRef MyN As Integer, ByRef MyW As MOD_WallResults.WallResults, ByRef MyST As MOD_StageClass.Stage, ByRef GWT As MODwater.GroundWaterStageData, ByRef MyB As MOD_BoringClass.Boring, ByRef MySoils As List(Of MODsoils.Soil), ByRef MyI As MODprojectInfo.ProjectInformation, ByRef MyFRU(,) As Double, ByRef MyFRD(,) As Double, ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef DS As MOD_DesignSectionClass.DesignSection, tempspace1 As String, ByRef Windex As Integer, ByRef UseCustomLineMode As Boolean, ByRef P3 As MOD_3D_Project.Project3D_Deep) As String
        Dim echo As String = ""
        Dim tempStr As String = ""
        ' The doubled indent sets the per-layer Change lines one level deeper than the header and
        ' end marker.
        Dim tempspace2 As String = tempspace1 & tempspace1

        'check if seismic effects are being considered
        If MyST.EQ_Use = True Then
            ' A rigid wall produces no commands, so echo stays empty and is returned as is.
            If MyST.EQ_WallIsRigid = True Then
                'If the wall is considered rigid then the Ka abd Kp pressures are multiplied by a =1 so there are no changes
            Else
                'only for Method 4 or 6 are there changes to be made to Ka and Kp
                If MyST.EQ_Method <> MOD_StageClass.Stage.EQ_Methods.Method4 And MyST.EQ_Method <> MOD_StageClass.Stage.EQ_Methods.Method6 Then GoTo JumpOut

                'Add a multiplier to the Ka/Kp values for the type of soil.
                'if Gh is zero then the value is forced to remain 1

                '##################################################
                'if a user soilcode is being used correct the fr.
                Dim SoilCode_lambda1 As Double
                ' A factor of 1 leaves the stage accelerations unchanged when no soil code
                ' applies.
                SoilCode_lambda1 = 1
                ' The single-code and multiple-code branches exclude each other through
                ' UseMultipleCodes, so at most one of them sets the factor.
                If DS.Staging(0).S(MyN).SoilCode_Use = True And DS.Staging(0).S(MyN).UseMultipleCodes = False Then
                    'correct the Kas and Kps
                    If MOD_SoilCodes.SoilCodes(MyST.SoilCode_Index).S(MyST.SoilCode_Case).F_EQ = 0 Then GoTo JumpOut 'do not adjust the values.
                    SoilCode_lambda1 = MOD_SoilCodes.SoilCodes(MyST.SoilCode_Index).S(MyST.SoilCode_Case).F_EQ
                End If
                If DS.Staging(0).S(MyN).UseMultipleCodes = True Then
                    ' In multiple-code mode the factor comes from the first case of the caller's
                    ' tempUserCode.
                    If tempUserCode.S(0).F_EQ = 0 Then GoTo JumpOut 'do not adjust the values.
                    SoilCode_lambda1 = tempUserCode.S(0).F_EQ
                End If
                '##################################################


                If MyST.EQ_ax = 0 And MyST.EQ_ay = 0 Then GoTo JumpOut
                ' Both acceleration components are scaled by the soil-code factor; for example
                ' EQ_ax 0.2 with F_EQ 1.5 gives Ax 0.3.
                Dim Ax As Double = MyST.EQ_ax * SoilCode_lambda1
                Dim Az As Double = MyST.EQ_ay * SoilCode_lambda1
                Dim Falphaw_up As Double
                Dim Falphaw_down As Double

                Dim UpWard As Boolean
                Dim Downward As Boolean

                ' A driving side of zero or less swaps the Boolean passed to
                ' SingleStageSurfaceAlpha compared with a positive side. This decides which slope
                ' angle feeds the uphill coefficients and which feeds the downhill ones.
                Dim DrivingSide As Integer = MOD_DeepCalculator.DrivingSide(MyN, MyW, MyST, MyST, GWT, MyB, MyI.UnitSystem, MySoils, tempUserCode, DS, Windex, UseCustomLineMode, DS.Staging(Windex).MyWall, P3)
                If DrivingSide <= 0 Then
                    UpWard = MOD_DeepCalculator.SingleStageSurfaceAlpha(Falphaw_up, MyST, True)
                Else
                    UpWard = MOD_DeepCalculator.SingleStageSurfaceAlpha(Falphaw_up, MyST, False)
                End If
                If DrivingSide <= 0 Then
                    Downward = MOD_DeepCalculator.SingleStageSurfaceAlpha(Falphaw_down, MyST, False)
                Else
                    Downward = MOD_DeepCalculator.SingleStageSurfaceAlpha(Falphaw_down, MyST, True)
                End If


                ' tempStr is handed to the prepare routine as its echo buffer, so this header
                ' comes before the per-layer "*Prepare" lines it adds.
                tempStr = vbCrLf
                tempStr = tempStr & tempspace1 & "*EQ Automatic: Generate seismic Ka and Kp for uphill and downhill conditions for all layers. " & vbCrLf

                Dim U_KaED() As Double
                Dim U_KaEW() As Double
                Dim U_KpED() As Double
                Dim U_KpEW() As Double

                Dim D_KaED() As Double
                Dim D_KaEW() As Double
                Dim D_KpED() As Double
                Dim D_KpEW() As Double

                ' Water data is always taken from the first staging entry, and the wall instance
                ' from the staging entry at Windex.
                PARATIE_PrepareEQ_KaKp(MyN, MyST, DS.Staging(0).Water, MyB, MySoils, MyI, Ax, Az, Falphaw_up, Falphaw_down, U_KaED, U_KaEW, U_KpED, U_KpEW, D_KaED, D_KaEW, D_KpED, D_KpEW, MyFRU, MyFRD, tempStr, tempspace1, DS.Staging(Windex).MyWall)

                echo = echo & tempStr & vbCrLf
                ' The arrays are filled from index 1, matching this loop. The uphill KAED, KAEW,
                ' KPED and KPEW lines come first, then the four downhill lines, for each layer.
                For L = 1 To MyB.Nlayers
                    tempStr = tempspace2 & "Change L" & CStr(L) & " U-KAED " & CStr(U_KaED(L)) & vbCrLf
                    echo = echo & tempStr

                    tempStr = tempspace2 & "Change L" & CStr(L) & " U-KAEW " & CStr(U_KaEW(L)) & vbCrLf
                    echo = echo & tempStr

                    tempStr = tempspace2 & "Change L" & CStr(L) & " U-KPED " & CStr(U_KpED(L)) & vbCrLf
                    echo = echo & tempStr

                    tempStr = tempspace2 & "Change L" & CStr(L) & " U-KPEW " & CStr(U_KpEW(L)) & vbCrLf
                    echo = echo & tempStr

                    'downward

                    tempStr = tempspace2 & "Change L" & CStr(L) & " D-KAED " & CStr(D_KaED(L)) & vbCrLf
                    echo = echo & tempStr

                    tempStr = tempspace2 & "Change L" & CStr(L) & " D-KAEW " & CStr(D_KaEW(L)) & vbCrLf
                    echo = echo & tempStr

                    tempStr = tempspace2 & "Change L" & CStr(L) & " D-KPED " & CStr(D_KpED(L)) & vbCrLf
                    echo = echo & tempStr

                    tempStr = tempspace2 & "Change L" & CStr(L) & " D-KPEW " & CStr(D_KpEW(L)) & vbCrLf
                    echo = echo & tempStr

                Next L
                ' The end marker is written only when coefficients were generated, so an empty
                ' return means nothing was produced.
                echo = echo & tempspace1 & "*End of EQ Automatic procedure determination of Ka & Kp" & vbCrLf

            End If
        End If
' Every early jump lands here before any text has been added to echo, so those paths return an
' empty string.
JumpOut:
        Return echo
    End Function

    ''' <summary>
    ''' Fills the eight coefficient arrays for layers 1 to Nlayers. The U arrays use MyFRU and
    ''' AlphaUphill, and the D arrays use MyFRD and AlphaDownhill, both read from column MyN. Text
    ''' produced along the way goes into echo.
    ''' </summary>
    Public Sub PARATIE_PrepareEQ_KaKp(ByRef MyN As Integer, ByRef MyST As MOD_StageClass.Stage, ByRef GWT As MODwater.GroundWater, ByRef MyB As MOD_BoringClass.Boring, ByRef MySL As List(Of MODsoils.Soil),
          ByRef MyI As MODprojectInfo.ProjectInformation, ByRef Ax As Double, ByRef Az As Double, ByRef AlphaUphill As Double, ByRef AlphaDownhill As Double,
          ByRef U_KaED() As Double, ByRef U_KaEW() As Double, ByRef U_KpED() As Double, ByRef U_KpEW() As Double, ByRef D_KaED() As Double, ByRef D_KaEW() As Double, ByRef D_KpED() As Double, ByRef D_KpEW() As Double,
          ByRef MyFRU(,) As Double, ByRef MyFRD(,) As Double, ByRef echo As String, ByRef tempSpace As String, ByRef MyWi As MOD_WallTemplate.WallInstance)
        'Note: MyFRU and MyFRD are labbeled in the passive config and can be misleading as one is the back and the other the front of a wall. In reality the MyFRU is the uphill side when acting as an active wall and the MyFRD is the uphill (passive) side of the wall.
        Dim NumLayers As Integer = MyB.Nlayers
        ' ReDim gives each array indices 0 to NumLayers; index 0 is never written, so callers read
        ' from 1.
        ReDim U_KaED(NumLayers)
        ReDim U_KaEW(NumLayers)
        ReDim U_KpED(NumLayers)
        ReDim U_KpEW(NumLayers)
        ReDim D_KaED(NumLayers)
        ReDim D_KaEW(NumLayers)
        ReDim D_KpED(NumLayers)
        ReDim D_KpEW(NumLayers)

        Dim L As Integer
        Dim LL As Integer
        Dim II As Integer

        Dim UseMOKE As Boolean = False
        ' Any of the five MP options of the stage's resisting Kp equation switches on the UseMOKE
        ' flag, which is passed only to the passive calls.
        If MyST.RESIST_KP_EQUATION_DFR = MOD_StageClass.KpEquation.MP_ONE Or MyST.RESIST_KP_EQUATION_DFR = MOD_StageClass.KpEquation.MP_TWO Or MyST.RESIST_KP_EQUATION_DFR = MOD_StageClass.KpEquation.MP_THREE Or
            MyST.RESIST_KP_EQUATION_DFR = MOD_StageClass.KpEquation.MP_FOUR Or MyST.RESIST_KP_EQUATION_DFR = MOD_StageClass.KpEquation.MP_FIVE Then
            UseMOKE = True
        Else
            'UseMOKE is set to false.
        End If

        ' The stage's EQ_kFlag is passed unchanged to every coefficient call.
        II = MyST.EQ_kFlag

        Dim tQuayWall As Double
        Dim qw As Double
        Dim Kxm1 As Double
        Dim gm As Double
        Dim gm_adj As Double

        ' Quarter turn in radians (90 degrees), passed as the same wall angle to every call.
        tQuayWall = 1.5707963267948966 'Math.PI / 2
        qw = GWT.g
        Dim EQflag As Boolean
        Dim KPEmethod As Boolean
        Dim XmlRes As New MOD_XmlResults.MyXML_Result
        ' EQflag, KPEmethod and XmlRes are declared once and shared by all calls across all
        ' layers; they are not reset per layer.
        For L = 1 To NumLayers
            LL = L
            echo = echo & tempSpace & "*Prepare Seismic Ka-Kp for layer L" & CStr(L) & vbCrLf
            ' The soil is looked up through the layer's LayerIndx, and both unit-weight arguments
            ' receive the same gt value.
            Kxm1 = MySL(MyB.MyLayers(L).LayerIndx).Kx
            gm = MySL(MyB.MyLayers(L).LayerIndx).gt
            gm_adj = MySL(MyB.MyLayers(L).LayerIndx).gt
            ' The ED and EW variants are the same call except for the Boolean after MyI: False for
            ' ED, True for EW. Uphill active and passive both use UseWallFRA.
            U_KaED(L) = Return_KaEQ(MyFRU(L, MyN), False, Kxm1, gm, gm_adj, qw, MyST.UseWallFRA, Ax, Az, MyI, False, II, tQuayWall, AlphaUphill, EQflag, echo, tempSpace, KPEmethod, XmlRes, MyWi)
            U_KaEW(L) = Return_KaEQ(MyFRU(L, MyN), False, Kxm1, gm, gm_adj, qw, MyST.UseWallFRA, Ax, Az, MyI, True, II, tQuayWall, AlphaUphill, EQflag, echo, tempSpace, KPEmethod, XmlRes, MyWi)
            U_KpED(L) = Return_KpEQ(MyFRU(L, MyN), False, Kxm1, gm, gm_adj, qw, MyST.UseWallFRA, Ax, Az, MyI, False, II, tQuayWall, AlphaUphill, EQflag, UseMOKE, echo, tempSpace, MyWi)
            U_KpEW(L) = Return_KpEQ(MyFRU(L, MyN), False, Kxm1, gm, gm_adj, qw, MyST.UseWallFRA, Ax, Az, MyI, True, II, tQuayWall, AlphaUphill, EQflag, UseMOKE, echo, tempSpace, MyWi)

            ' Downhill active values use MyFRD and the downhill slope, still with UseWallFRA.
            D_KaED(L) = Return_KaEQ(MyFRD(L, MyN), False, Kxm1, gm, gm_adj, qw, MyST.UseWallFRA, Ax, Az, MyI, False, II, tQuayWall, AlphaDownhill, EQflag, echo, tempSpace, KPEmethod, XmlRes, MyWi)
            D_KaEW(L) = Return_KaEQ(MyFRD(L, MyN), False, Kxm1, gm, gm_adj, qw, MyST.UseWallFRA, Ax, Az, MyI, True, II, tQuayWall, AlphaDownhill, EQflag, echo, tempSpace, KPEmethod, XmlRes, MyWi)


            'generatiing the passive and for Q3D
            D_KpED(L) = Return_KpEQ(MyFRD(L, MyN), False, Kxm1, gm, gm_adj, qw, MyST.UseWallFRP, Ax, Az, MyI, False, II, tQuayWall, AlphaDownhill, EQflag, UseMOKE, echo, tempSpace, MyWi)
            ' Only the downhill passive pair switches to the stage's UseWallFRP setting.
            D_KpEW(L) = Return_KpEQ(MyFRD(L, MyN), False, Kxm1, gm, gm_adj, qw, MyST.UseWallFRP, Ax, Az, MyI, True, II, tQuayWall, AlphaDownhill, EQflag, UseMOKE, echo, tempSpace, MyWi)


        Next L
    End Sub

    ''' <summary>
    ''' Fills the caller's eight arrays through PARATIE_PrepareEQ_KaKp and returns True only if that
    ''' call was reached. DR_Side is supplied by the caller, and the friction stage and wall are
    ''' passed separately from MyST.
    ''' </summary>
    Public Function PARATIE_GenerateAutomaticEQ_KaKP_Comments(ByRef MyN As Integer, ByRef MyW As MOD_WallTemplate.WallInstance, ByRef MyST As MOD_StageClass.Stage, ByRef GWT As MODwater.GroundWater, ByRef MyB As MOD_BoringClass.Boring, ByRef MySoils As List(Of MODsoils.Soil), ByRef MyI As MODprojectInfo.ProjectInformation, ByRef DS As MOD_DesignSectionClass.DesignSection, tempspace1 As String, ByRef Windex As Integer, ByRef UseCustomLineMode As Boolean, ByRef U_KaED() As Double, ByRef U_KaEW() As Double, ByRef U_KpED() As Double, ByRef U_KpEW() As Double, ByRef D_KaED() As Double, ByRef D_KaEW() As Double, ByRef D_KpED() As Double, ByRef D_KpEW() As Double, ByRef DR_Side As Integer, ByRef MySTwallFriction As MOD_StageClass.Stage, ByRef MyWwallFriction As MOD_WallTemplate.WallInstance) As Boolean
        Dim executedEQ As Boolean = False

        Dim echo As String = ""
        Dim tempStr As String = ""
        Dim tempspace2 As String = tempspace1 & tempspace1

        'check if seismic effects are being considered
        If MyST.EQ_Use = True Then
            If MyST.EQ_WallIsRigid = True Then
                'If the wall is considered rigid then the Ka abd Kp pressures are multiplied by a =1 so there are no changes
            Else
                'only for Method 4 or 6 are there changes to be made to Ka and Kp
                If MyST.EQ_Method <> MOD_StageClass.Stage.EQ_Methods.Method4 And MyST.EQ_Method <> MOD_StageClass.Stage.EQ_Methods.Method6 Then Exit Function
                ' Zero accelerations end with False here. The Exit Function just above also
                ' returns False, because the function's return value was never assigned.
                If MyST.EQ_ax = 0 And MyST.EQ_ay = 0 Then GoTo JumpOut
                'Add a multiplier to the Ka/Kp values for the type of soil.
                'if Gh is zero then the value is forced to remain 1
                Dim AddLayers As Integer

                ''##################################################
                ''if a user soilcode is being used correct the fr.
                Dim SoilCode_lambda1, SoilCode_lambda2 As Double
                Dim Lx As Integer
                ' A single layer whose soil is CPGA_MATERIAL stops generation for the whole
                ' boring.
                For Lx = 1 To MyB.Nlayers
                    'consider only the material type (soil type) presnet in the layers
                    If MySoils(MyB.MyLayers(Lx).LayerIndx).SoilType = MODsoils.eSoilType.CPGA_MATERIAL Then GoTo JumpOut
                Next Lx
                SoilCode_lambda1 = 1
                SoilCode_lambda2 = 1

                ' The code is rebuilt from the design section's current user soil code for section
                ' MyN after a reset. The multiple-code branch reads its factors from it instead of
                ' from a caller-supplied copy.
                Dim TempCode As New MOD_SoilCodes.General_SoilCode  'this is going to work even if the user code has been changed by a graph.
                Dim us_code As Integer = DS.Return_CurrentUserSoilCode
                MOD_SoilCodes.Reset_SoilCode(TempCode)
                DS.Return_TempUserCode(MyN, us_code, TempCode)
                If DS.Staging(0).S(MyN).SoilCode_Use = True And DS.Staging(0).S(MyN).UseMultipleCodes = False Then
                    'correct the Kas and Kps
                    If MOD_SoilCodes.SoilCodes(DS.Staging(0).S(MyN).SoilCode_Index).S(DS.Staging(0).S(MyN).SoilCode_Case).F_EQ = 0 Then GoTo JumpOut 'do not adjust the values.
                    ' Besides the acceleration factor, F_Fr is kept as a divisor for the tangent
                    ' of each layer's friction angle.
                    SoilCode_lambda1 = MOD_SoilCodes.SoilCodes(DS.Staging(0).S(MyN).SoilCode_Index).S(DS.Staging(0).S(MyN).SoilCode_Case).F_EQ
                    SoilCode_lambda2 = MOD_SoilCodes.SoilCodes(DS.Staging(0).S(MyN).SoilCode_Index).S(DS.Staging(0).S(MyN).SoilCode_Case).F_Fr
                End If
                If DS.Staging(0).S(MyN).UseMultipleCodes = True Then
                    If TempCode.S(0).F_EQ = 0 Then GoTo JumpOut 'do not adjust the values.
                    SoilCode_lambda1 = TempCode.S(0).F_EQ
                    SoilCode_lambda2 = TempCode.S(0).F_Fr
                End If
                AddLayers = MyB.Nlayers

                Dim MyFRU(,) As Double
                ' Only column MyN of rows 1 to Nlayers is filled; the array exists to match the
                ' two-dimensional shape the prepare routine indexes.
                ReDim MyFRU(AddLayers, MyN)
                If SoilCode_lambda2 <> 1 Then
                    For Lx = 1 To AddLayers
                        ' The reduced angle is atan(tan(FR)/F_Fr) in degrees, rounded to 3 places;
                        ' for example FR 30 with F_Fr 1.25 gives tan 0.57735/1.25 = 0.46188, about
                        ' 24.79 degrees.
                        MyFRU(Lx, MyN) = Math.Round(Math.Atan(Math.Tan(MySoils(MyB.MyLayers(Lx).LayerIndx).FR * Math.PI / 180) / SoilCode_lambda2) * 180 / Math.PI, 3)
                    Next Lx
                Else
                    For Lx = 1 To AddLayers
                        MyFRU(Lx, MyN) = MySoils(MyB.MyLayers(Lx).LayerIndx).FR
                    Next Lx
                End If

                Dim Ax As Double = MyST.EQ_ax * SoilCode_lambda1
                Dim Az As Double = MyST.EQ_ay * SoilCode_lambda1
                Dim FalphaUphill As Double
                Dim FalphaDownhill As Double
                Dim Uphill As Boolean
                Dim Dhlll As Boolean
                ' Same driving-side rule as in the command generator: zero or less sends True for
                ' the uphill angle and False for the downhill one.
                Select Case DR_Side
                    Case Is <= 0
                        Uphill = MOD_DeepCalculator.SingleStageSurfaceAlpha(FalphaUphill, MyST, True)
                    Case Else
                        Uphill = MOD_DeepCalculator.SingleStageSurfaceAlpha(FalphaUphill, MyST, False)
                End Select
                Select Case DR_Side
                    Case Is <= 0
                        Dhlll = MOD_DeepCalculator.SingleStageSurfaceAlpha(FalphaDownhill, MyST, False)
                    Case Else
                        Dhlll = MOD_DeepCalculator.SingleStageSurfaceAlpha(FalphaDownhill, MyST, True)
                End Select
                tempStr = tempspace1
                tempStr = tempStr & "*EQ Automatic: Generate seismic Ka and Kp for uphill and downhill conditions for all layers. " & vbCrLf
                ' The same friction array goes in as both the uphill and the downhill table, so
                ' both sides share the reduced angles. Wall-friction flags, EQ_kFlag and the Kp
                ' equation come from MySTwallFriction, while the accelerations and slopes came
                ' from MyST.
                PARATIE_PrepareEQ_KaKp(MyN, MySTwallFriction, GWT, MyB, MySoils, MyI, Ax, Az, FalphaUphill, FalphaDownhill, U_KaED, U_KaEW, U_KpED, U_KpEW, D_KaED, D_KaEW, D_KpED, D_KpEW, MyFRU, MyFRU, tempStr, tempspace1, MyWwallFriction)
                ' Reached only after the arrays are filled; every earlier exit leaves the result
                ' False.
                executedEQ = True
            End If
        End If
' Shared exit for the gate failures, returning whatever executedEQ holds (False on all of them).
JumpOut:
        Return executedEQ
    End Function
    ''' <summary>
    ''' True as soon as any element flagged IsSlave is active somewhere: a wall in any stage, or a
    ''' support or wall element at any index of its IsActive array. Otherwise False.
    ''' </summary>
    Public Function SlaveElementsExist(ByRef DS As MOD_DesignSectionClass.DesignSection) As Boolean

        SlaveElementsExist = False
        Dim i As Integer
        ' Walls are checked through DS.WallIsActive over stage indices 0 to GetNumberOfStages
        ' inclusive; non-slave walls are skipped.
        For i = 0 To DS.GetNumberOfWalls
            If DS.Staging(i).MyWall.IsSlave = False Then Continue For
            Dim j As Integer
            For j = 0 To DS.GetNumberOfStages
                If DS.WallIsActive(i, j) = True Then
                    SlaveElementsExist = True
                    Exit Function
                End If
            Next j
        Next i
        'now check supports and wall elements.
        If DS.Supports.Count <> 0 Then
            ' Supports carry their own activity arrays, scanned up to their upper bound.
            For i = 0 To DS.Supports.Count - 1
                If DS.Supports(i).IsSlave = False Then Continue For
                For j = 0 To DS.Supports(i).IsActive.GetUpperBound(0)
                    If DS.Supports(i).IsActive(j) = True Then
                        SlaveElementsExist = True
                        Exit Function
                    End If
                Next j
            Next i
        End If
        ' With no wall elements left to check, the result stays False.
        If DS.WallElements.Count = 0 Then Exit Function
        For i = 0 To DS.WallElements.Count - 1
            If DS.WallElements(i).IsSlave = False Then Continue For
            For j = 0 To DS.WallElements(i).IsActive.GetUpperBound(0)
                If DS.WallElements(i).IsActive(j) = True Then
                    SlaveElementsExist = True
                    Exit Function
                End If
            Next j
        Next i
    End Function
End Module
End Namespace
