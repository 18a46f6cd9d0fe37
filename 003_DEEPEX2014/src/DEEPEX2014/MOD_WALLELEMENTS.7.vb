' Links a staged wall element to a beam-on-springs analysis and to the capacity checks.
' GenerateParatieBeam writes the beam definition once. AddParatieBeam and
' GenerateVariableThicknessCommand then write per-stage ADD/REMOVE and stiffness-factor lines.
' After the analysis, PassParatieResults is called once per stage to fill the shared EL, MI/MJ,
' VI/VJ and HoopI/HoopJ arrays. CalculateCapacity then runs CapacityDeepCalcs, which moves those
' forces through a temporary WallResults using CopyToWall, CopyToWallResults and
' CopyWallCapToElement, before the per-stage lagging design. ExaminePosition and Copy handle the
' element's placement and duplication.
Namespace DEEPEX2014
Partial Module MOD_WallElements

    Partial Public Class WallElement
        ' class wallElement

        'LATERAL LOADING
        'MOMENT
        'CONNECTIONS
        'CALCULATED SERVICE LEVEL RESULTS
        'ULTIMATE CAPACITY
        'FACTORED STRESS CHECK-unfactored
        'hoop compression calculations

#Region "MULTISUPPORT BEAMS"
        ''' <summary>
        ''' Uses the section assigned in stage IST to get the beam thickness, returns it through
        ''' THcalculated, and builds the beam line with two-character end-fixity codes. For
        ''' PilePanel walls, the first user beam replaces both the computed thickness and the
        ''' material string.
        ''' </summary>
        Public Function GenerateParatieBeam(ByRef MyBeamName As String, ByRef Wnames() As String,
                                 ByRef MyWSec() As Wall, ByRef estandard As Double, ByRef MatST As String, ByRef MyI As ProjectInformation, ByRef tempScalcWall As String, ByRef tempSpace1 As String, ByRef IST As Integer, ByRef THcalculated As Double, ShapeType As Integer, ByRef Wi As WallInstance, ByRef P3 As Project3D_Deep, ByVal IgnoreHoopAction As Boolean) As String
            Dim tempWP As Integer
            Dim tempTH As Double
            Dim MatString As String

            tempWP = WallProperty(IST)
            'WALLPROPERTY(I)true for all deep
            tempTH = PAR_GEN_WALL_TH(MyWSec(tempWP), estandard, MyI.UnitSystem, MyI, tempScalcWall, tempSpace1, False, ShapeType, Wi, P3, IgnoreHoopAction)
            MatString = MatST
            If MyWSec(tempWP).WallType = WallTypeOptions.PilePanel Then
                tempTH = MyWSec(tempWP).UserBeams(0).t
                MatString = "USER_" + MyWSec(tempWP).UserBeams(0).UserMatIndex.ToString + "_U"
            End If
            THcalculated = tempTH

            Dim tempFRTI As String = "0"
            Dim tempFRBI As String = "0"
            Dim tempFTTI As String = "0"
            Dim tempFTBI As String = "0"
            ' Each flag becomes "0" when the degree of freedom is fixed and "1" when it is free.
            If Not FIX_ROT_bot Then tempFRBI = "1"
            If Not FIX_ROT_top Then tempFRTI = "1"
            If Not FIX_TR_bot Then tempFTBI = "1"
            If Not FIX_TR_top Then tempFTTI = "1"

            ' String concatenation puts translation first and rotation second, so a top end with
            ' fixed translation and free rotation gives "01".
            Dim tempFRTJ = tempFTTI + tempFRTI
            Dim tempFRBJ = tempFTBI + tempFRBI


            ' The beam is named after this element's WallIndex entry in Wnames and spans Bottom to
            ' Top.
            GenerateParatieBeam = PAR_GEN_BEAM(MyBeamName, Wnames(WallIndex), Bottom, Top, MatString, tempTH, tempFRBJ, tempFRTJ, Me.IsSlave)

        End Function

        ''' <summary>
        ''' Writes a line only when activity changes. Stage 0 gets ADD if the element is active
        ''' there; every later stage gets ADD or REMOVE only when its IsActive differs from the
        ''' previous stage. For IsActive = F,T,T,F, stage 1 gives ADD, stage 3 gives REMOVE, and
        ''' stages 0 and 2 give "".
        ''' </summary>
        Public Function AddParatieBeam(ByRef MyName As String, ByRef MyN As Integer, ByRef tempSpace As String) As String

            Dim tempC As String

            tempC = ""

            If MyN = 0 Then
                If Me.IsActive(MyN) Then
                    tempC = tempSpace + "ADD " + MyName + vbCrLf
                End If
            Else
                If Not Me.IsActive(MyN) = Me.IsActive(MyN - 1) Then

                    If Me.IsActive(MyN) Then
                        tempC = tempSpace + "ADD " + MyName + vbCrLf
                    Else
                        tempC = tempSpace + "REMOVE " + MyName + vbCrLf
                    End If

                End If
            End If

            ' Both branches return tempC's content, so a stage with no change returns an empty
            ' string.
            If tempC <> "" Then
                AddParatieBeam = tempC
            Else
                AddParatieBeam = ""
            End If

        End Function

        ''' <summary>
        ''' The analysis arrays hold one lone entry at each end and element-end pairs (i, i+1) in
        ''' between; these are folded into one row per element. Moments and shears change sign and
        ''' are scaled by S of this stage's section, while hoop values are copied unscaled.
        ''' Elevations are shared by all stages, so EL is written only for stage 0.
        ''' </summary>
        Public Sub PassParatieResults(ByRef iST As Integer, ByRef MyEL() As Double, ByRef M1() As Double, ByRef V1() As Double, ByRef HOOP1() As Double, ByRef WallSections() As Wall)
            Dim tempE As Double
            tempE = WallSections(WallProperty(iST)).S
            Dim i, j, k As Integer
            If iST = 0 Then
                EL(0) = MyEL(0)
            End If
            'i=node i
            'j=node j

            MI(0, iST) = 0
            ' The first row has no I-end moment; its J end takes the first analysis value.
            MJ(0, iST) = -M1(0) * tempE 'convert to IS units
            VI(0, iST) = -V1(0) * tempE
            VJ(0, iST) = -V1(0) * tempE

            HoopI(0, iST) = 0
            HoopJ(0, iST) = HOOP1(0)

            j = 1
            ' With 7 analysis entries (upper bound 6), the loop visits i = 1 and 3 and fills rows
            ' 1 and 2. Index 6 then goes to the last EL row below.
            For i = 1 To MyEL.GetUpperBound(0) - 2 Step 2
                If iST = 0 Then
                    EL(j) = MyEL(i)
                End If
                'i=node i j=node j
                MI(j, iST) = -M1(i) * tempE 'convert to IS units
                MJ(j, iST) = -M1(i + 1) * tempE 'convert to IS units
                VI(j, iST) = -V1(i) * tempE
                VJ(j, iST) = -V1(i + 1) * tempE
                HoopI(j, iST) = HOOP1(i) 'hoops don't cause moments but do cause deflections to affect P-del
                HoopJ(j, iST) = HOOP1(i + 1) 'hoops don't cause moments but do cause deflections to affect P-del
                j = j + 1
            Next

            ' The last row is filled from the last analysis entry. Its row index comes from EL's
            ' own bound, not from the loop counter.
            i = MyEL.GetUpperBound(0)
            k = EL.GetUpperBound(0)
            If iST = 0 Then
                EL(k) = MyEL(i)
            End If
            'i=node i
            'j=node j

            MI(k, iST) = -M1(i) * tempE 'convert to IS units
            ' The last row uses the single end value for both ends of moment and shear, and its
            ' J-end hoop is zero.
            MJ(k, iST) = MI(k, iST)
            VI(k, iST) = -V1(i) * tempE
            VJ(k, iST) = -V1(i) * tempE

            HoopI(k, iST) = HOOP1(i)
            HoopJ(k, iST) = 0
        End Sub
#End Region


        ''' <summary>
        ''' Returns a "variable" command only for stages after FirstAct in which the element is
        ''' active and either was inactive in the previous stage or changed section. Bending
        ''' stiffness is scaled by the modulus ratio times the cube of the thickness ratio. When no
        ''' command is needed, the function value and tempScalcWall both end up as Nothing rather
        ''' than "".
        ''' </summary>
        Public Function GenerateVariableThicknessCommand(ByRef ename As String, ByRef MyN As Integer, ByRef FirstAct As Integer, ByRef Estandard As Double, ByRef THstandard As Double, ByVal WSEC() As Wall, ByRef MyI As ProjectInformation, ByRef tempScalcWall As String, ByRef tempSpace1 As String, ByRef MC() As StructuralMaterial, ByRef MST() As StructuralMaterial, ByRef DS As DesignSection, ByRef P3 As Project3D_Deep) As String

            Dim EstandardNew As Double
            Dim tempScalcNew As String
            Dim tempMatName As String
            Dim WALLPROPERTYNEW As Integer
            Dim tempC As String

            ' A negative FirstAct means the element is never active, so nothing is produced.
            If FirstAct >= 0 Then
                Dim CHANGEDWALL As Boolean = False
                tempC = ""
                Dim THNEW As Double = 1
                If MyN > FirstAct Then
                    If Me.IsActive(MyN) Then
                        ' IsActive(MyN) is already true here, so this branch effectively tests the
                        ' previous stage.
                        If Me.IsActive(MyN) = True And Me.IsActive(MyN - 1) = True Then
                            If Not WallProperty(MyN) = WallProperty(MyN - 1) Then
                                CHANGEDWALL = True
                                WALLPROPERTYNEW = WallProperty(MyN)
                            End If
                        Else 'new wall inserted or deep excavation extended from here
                            CHANGEDWALL = True
                            WALLPROPERTYNEW = WallProperty(MyN)
                        End If
                    End If

                End If

                If CHANGEDWALL = True Then
                    tempScalcNew = tempSpace1 + "* Wall element " + ename + " stiffness adjusted in stage " + MyN.ToString + vbCrLf

                    ' Only this call can give EstandardNew a value before the stiffness factor
                    ' below uses it.
                    WINPARA_SetDefaultWallMaterial(WSEC(WallProperty(MyN)), WallIndex, tempMatName, EstandardNew, MC, MST, DS.ShapeType, P3.Timber, P3.RebarSteel)

                    Dim tempTH = PAR_GEN_WALL_TH(WSEC(WALLPROPERTYNEW), EstandardNew, MyI.UnitSystem, MyI, tempScalcNew, tempSpace1, False, DS.ShapeType, DS.Staging(WallIndex).MyWall, P3, DS.IgnoreWallHoopAction)
                    ' Example: with equal moduli, tempTH 0.8 and THstandard 0.6, the factor is
                    ' (1.3333)^3, which rounds to 2.37037.
                    THNEW = Math.Round(EstandardNew / Estandard * ((tempTH / THstandard) ^ 3), 5)
                    tempScalcNew += tempSpace1 + "* Inertia adjusted by Factor = (EstandardNew / Estandard) x (THnew / THstandard) ^ 3" + vbCrLf
                    tempScalcNew += tempSpace1 + "*                     Factor = (" + Math.Round(EstandardNew, 3).ToString + "/" + Math.Round(Estandard, 3).ToString +
                                     ") x (" + Math.Round(tempTH, 5).ToString + "/" + Math.Round(THstandard, 5).ToString + ")^ 3 = " + THNEW.ToString + vbCrLf
                    tempC = "variable " + ename + " " + THNEW.ToString + vbCrLf
                End If
            End If
            tempScalcWall = tempScalcNew
            If tempC <> "" Then GenerateVariableThicknessCommand = tempC
        End Function

        ''' <summary>
        ''' Sets X from the reference wall instance according to PositionOption; Absolute_Point
        ''' leaves X unchanged.
        ''' </summary>
        Public Sub ExaminePosition(ByRef MyWREF As Wall, ByRef WSEC() As Wall, ByRef WrefInst As WallInstance, ByRef MyI As ProjectInformation)

            If Me.PositionOption = RelativePosOptions.Absolute_Point Then Exit Sub

            'position of current wall
            Dim tempX, tempXE As Double
            tempX = WrefInst.X
            If WrefInst.WallIsInclined Then
                ' Shifts the reference X to this element's top on an inclined wall. A top
                ' difference of 2 at 5 degrees adds about 0.175.
                tempX += (WrefInst.Top - Me.Top) * Math.Tan(WrefInst.BetaWall * Math.PI / 180)
            End If
            ' tempXE is the far face of the reference wall: its width, plus the pile offset for
            ' pile-type walls that use one. Wall types not listed leave it at 0.
            Select Case MyWREF.WallType
                Case WallTypeOptions.CFA, WallTypeOptions.DrivenPileWall, WallTypeOptions.UserDefined
                    If Not MyWREF.UsePileOffset Then
                        tempXE = tempX + MyWREF.W
                    Else
                        tempXE = tempX + MyWREF.W + MyWREF.PileOffset
                    End If
                Case WallTypeOptions.SecantPileWall
                    tempXE = tempX + MyWREF.W
                Case WallTypeOptions.PredrillSCW
                    tempXE = tempX + MyWREF.W
                Case WallTypeOptions.SteelSheetpileSection, WallTypeOptions.PilePanel, WallTypeOptions.ConcreteSheetpileSection, WallTypeOptions.SteelBeam
                    tempXE = tempX + MyWREF.W
            End Select
            'position of previous wall
            Dim tempxEprev As Double
            ' Uses the width of this element's stage-0 section. ConcreteSheetpileSection and
            ' SteelBeam are not listed here, so for those types tempxEprev stays 0.
            Select Case WSEC(WallProperty(0)).WallType
                Case WallTypeOptions.CFA, WallTypeOptions.DrivenPileWall, WallTypeOptions.UserDefined
                    If Not WSEC(WallProperty(0)).UsePileOffset Then
                        tempxEprev = WSEC(WallProperty(0)).W
                    Else
                        tempxEprev = WSEC(WallProperty(0)).W + WSEC(WallProperty(0)).PileOffset
                    End If
                Case WallTypeOptions.SecantPileWall, WallTypeOptions.PredrillSCW, WallTypeOptions.SteelSheetpileSection, WallTypeOptions.PilePanel
                    tempxEprev = WSEC(WallProperty(0)).W
            End Select
            Select Case Me.PositionOption
                Case RelativePosOptions.Previous_Left 'previous left
                    ' Places the element to the left of the reference wall. When TrimWall returns
                    ' true, the element moves inward by half the gap between the wall width and
                    ' the converted beam depth.
                    Me.X = tempX - tempxEprev
                    Dim tempB As Boolean = TrimWall(MyWREF, MyI)
                    If tempB Then
                        Me.X += 0.5 * (MyWREF.W - MyWREF.Beam.D * MyI.ConvDX)
                    End If
                Case RelativePosOptions.Previous_Right 'previous right
                    Me.X = tempX
                Case RelativePosOptions.This_Left 'this left
                    ' Places the element at the reference wall's far face, then applies the same
                    ' half-gap trim, this time in the opposite direction.
                    Me.X = tempXE
                    Dim tempB As Boolean = TrimWall(MyWREF, MyI)
                    If tempB Then
                        Me.X -= 0.5 * (MyWREF.W - MyWREF.Beam.D * MyI.ConvDX)
                    End If
                Case RelativePosOptions.This_Right 'this right
                    Me.X = tempX + Me.Xoff
                Case RelativePosOptions.Absolute_Point
                    'do nothing
            End Select

        End Sub

        ''' <summary>
        ''' Copies the placement and fixity settings, and gives W2 its own new IsActive and
        ''' WallProperty arrays, so later edits to W2's staging do not change W1. Result arrays such
        ''' as MI or MultL are not copied here.
        ''' </summary>
        Public Sub Copy(ByVal W1 As WallElement, ByRef W2 As WallElement)
            W2.Name = W1.Name
            W2.WallIndex = W1.WallIndex
            W2.Xoff = W1.Xoff
            W2.X = W1.X
            W2.Top = W1.Top
            W2.Bottom = W1.Bottom
            W2.L = W1.L
            W2.PositionOption = W1.PositionOption
            W2.IsSlave = W1.IsSlave
            W2.UseDifferentWallSections = W1.UseDifferentWallSections
            W2.FIX_ROT_top = W1.FIX_ROT_top
            W2.FIX_ROT_bot = W1.FIX_ROT_bot
            W2.FIX_TR_top = W1.FIX_TR_top
            W2.FIX_TR_bot = W1.FIX_TR_bot

            Dim i, NST As Integer
            Try
                ' GetUpperBound throws when IsActive is Nothing; that case is mapped to -1, which
                ' clears W2's arrays below.
                NST = W1.IsActive.GetUpperBound(0)
            Catch ex As Exception
                NST = -1
            End Try

            ' The array length comes from IsActive alone, so W1.WallProperty must have at least as
            ' many entries.
            If Not NST < 0 Then
                ReDim W2.IsActive(NST)
                ReDim W2.WallProperty(NST)
                For i = 0 To NST
                    W2.IsActive(i) = W1.IsActive(i)
                    W2.WallProperty(i) = W1.WallProperty(i)
                Next
            Else
                Try
                    W2.IsActive = Nothing
                    W2.WallProperty = Nothing
                Catch ex As Exception

                End Try
            End If
        End Sub


#Region "CAPACITY"

        ''' <summary>
        ''' Runs the moment and shear capacity checks first; a failure there is shown in a message
        ''' box, and the method continues. Then, for each stage, it derives the structural safety
        ''' factor and a driving factor and runs the lagging design. An exception inside the stage
        ''' loop silently skips the remaining stages.
        ''' </summary>
        Public Sub CalculateCapacity(ByVal iWEL As Integer, ByRef UserSoilCodeIndex1 As Integer, ByRef DS As DesignSection, ByRef DSindex As Integer, ByRef CC As ConcreteCode, ByRef WallSections() As Wall, ByRef P3 As Project3D_Deep)
            Dim MyN, NST As Integer

            Try
                CapacityDeepCalcs(DS, DSindex, CC, WallSections, UserSoilCodeIndex1, P3)
            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try

            ' tempFS starts at 1 and is reset for each stage.
            Dim tempFS As Double = 1
            Dim UseWallFS As Boolean = False
            Dim tempFSdrive As Double = 1

            Dim tempCs As New General_SoilCode(0)

            Try

                ' The loop runs up to and including NST, so GetNumberOfStages is treated as the
                ' last stage index.
                NST = DS.GetNumberOfStages

                For MyN = 0 To NST
                    UseWallFS = False
                    tempFS = 1
                    'find the factor of safety for this stage
                    If DS.Staging(0).S(MyN).UseWallFS Then
                        UseWallFS = True
                        tempFS = DS.Staging(0).S(MyN).FS_STR_Wall
                    End If
                    'overide with the temp user input if necessary
                    DS.Return_TempUserCode(MyN, UserSoilCodeIndex1, tempCs)
                    ' A temporary user code for the stage overrides the stage's own wall factor.
                    If tempCs.S(0).UseWallFS Then
                        UseWallFS = True
                        tempFS = tempCs.S(0).F_Wall
                    End If

                    tempFSdrive = tempFS
                    ' F_DriveEarth counts only above 1, and only if it beats tempFS. With tempFS
                    ' 1.5, an F_DriveEarth of 1.3 leaves 1.5, and 1.8 raises it to 1.8.
                    If tempCs.S(0).F_DriveEarth > 1 Then
                        tempFSdrive = Math.Max(tempFSdrive, tempCs.S(0).F_DriveEarth)
                    End If
                    'lagging calcs
                    Lagging_DesignWallElement(Me, WallSections, DS.GetWallSection(WallIndex, P3), MyN, DS.Staging(0).S(MyN), P3.TimberLaggingSections, P3.ConcreteLaggingSections, DS.ProjectInfo, UseWallFS, tempFSdrive, DS.Staging(WallIndex).Wres, P3)

                Next

            Catch ex As Exception

            End Try

        End Sub
        ''' <summary>
        ''' Computes moment and shear capacity for every stage in which the element is active.
        ''' Forces go into a scratch WallResults, and each stage's section is copied into a scratch
        ''' Wall with its materials. The resulting capacities and stress checks are then copied back
        ''' into this element's arrays. An element that is never active is left untouched.
        ''' </summary>
        Public Sub CapacityDeepCalcs(ByRef DS As DesignSection, ByRef DSindex As Integer, ByRef CC As ConcreteCode, ByRef WSEC() As Wall, ByVal UserSoilCodeIndex1 As Integer, ByRef P3 As Project3D_Deep)

            Dim NST As Integer = DS.GetNumberOfStages
            Dim STAGE() As Boolean = New Boolean(NST) {}
            Dim CONSIDERTHISWALL As Boolean = False
            Dim WP As Integer
            Dim ConsiderThisDeep(NST) As Boolean
            Dim ConsiderThisWallStage(NST) As Boolean
            Dim MyCaver As New CaverConcrete()
            Dim MySteel As New SteelWorld()
            Dim myWres As WallResults
            Dim myWall As Wall
            Dim NWIDE As Integer
            Dim PMUrequired() As Double

            Dim tempFS As Double
            Dim UseWallFS As Boolean
            Dim STAGE0 As Integer = 0
            Dim tempCs As General_SoilCode


            For MyN = 0 To NST
                If Me.IsActive(MyN) = False Then Continue For
                WP = Me.WallProperty(MyN)
                STAGE(MyN) = True
                CONSIDERTHISWALL = True
            Next

            ' Leaves early when no stage has the element active, before any result arrays are
            ' built.
            If CONSIDERTHISWALL = False Then Exit Sub
            'does not contain any staged wall elements 

            myWres = New WallResults 'transferring the staged results to a new results structure to calculate the moment capacity
            myWall = New Wall
            NWIDE = EL.GetUpperBound(0)
            ReDim PMUrequired(NWIDE)
            tempCs = New General_SoilCode(STAGE0)


            ' Must come before CopyToWallResults and the capacity updates, because it sizes every
            ' RES array they write to.
            Me.CopyToWall(myWres)

            For MyN = 0 To NST
                If Me.IsActive(MyN) = False Then Continue For
                If STAGE(MyN) = False Then Continue For
                WP = Me.WallProperty(MyN)
                '###derive the stage specific factor of safety
                tempFS = 1
                UseWallFS = False
                'find the factor of safety for this stage
                If DS.Staging(0).S(MyN).UseWallFS Then
                    UseWallFS = True
                    tempFS = DS.Staging(0).S(MyN).FS_STR_Wall
                End If
                'overide with the temp user input if necessary
                DS.Return_TempUserCode(MyN, UserSoilCodeIndex1, tempCs)
                If tempCs.S(0).UseWallFS Then
                    UseWallFS = True
                    tempFS = tempCs.S(0).F_Wall
                End If
                '###end the factor of safety
                myWres.RES.iExc(MyN) = Find_iExc(myWres, DS.Staging(WallIndex).S(MyN))

                ' This stage's axial load at each node becomes the required axial force for the
                ' capacity calculations.
                For i = 0 To NWIDE
                    PMUrequired(i) = Me.P(i, MyN)
                Next

                ' The stage's own section is copied, so capacities follow section changes between
                ' stages.
                Call CopyWallSection(WSEC(WP), myWall, True, True, True)
                PassWallMat(myWall, P3.Steel, P3.Concrete, P3.RebarSteel, P3.UserMat)
                Me.CopyToWallResults(myWres, MyN)
                ' Gives the scratch results the section's S value used elsewhere to scale forces.
                myWres.S = myWall.S

                Dim MyUC As New WallUnbracedLengthTemporary
                MyUC.SetFromWallType(myWres.RES, DS.Supports, WallIndex, MyN, DS.Staging(WallIndex).S(MyN), myWall)

                Update_WallCapacity_M(myWres.RES, PMUrequired, MyN, DS.MyInfo, DS.Staging(WallIndex).MyWall, DS.Staging(WallIndex).S(MyN), DS, P3.Concrete, P3.RebarSteel, UseWallFS, tempFS, myWall, False, P3, MyUC, WallIndex)

                Update_WallCapacity_V(myWall, PMUrequired, MyN, DS, WallIndex, UseWallFS, tempFS, DS.ConcCodeIndex, myWres.RES, False, P3, myWres)
            Next

            ' Capacities return only for stages marked active; other stages keep their previous
            ' values.
            For MyN = 0 To NST
                If STAGE(MyN) Then Me.CopyWallCapToElement(myWres, MyN)
            Next

        End Sub

#End Region

#Region "RESULTS"


        ''' <summary>
        ''' Sizes every result array of myW to node count by stage count. Stage count comes from
        ''' IsActive and node count from EL. It also copies Top, length, activity and elevations.
        ''' Each MyXML cell gets a new object so the capacity routines can write into it.
        ''' </summary>
        Public Sub CopyToWall(ByRef myW As WallResults)

            Dim NST As Integer = Me.IsActive.GetUpperBound(0)
            Dim NWIDE As Integer = Me.EL.GetUpperBound(0)

            ReDim myW.RES.iSUR(NST)
            ReDim myW.RES.iExc(NST)
            ReDim myW.RES.P(NWIDE, NST)
            ReDim myW.PaxialCapCompressionGEO(NWIDE, NST)
            ReDim myW.PaxialCapCompressionGEO_DES(NWIDE, NST)
            ReDim myW.PaxialCapTensionGEO(NWIDE, NST)
            ReDim myW.PaxialCapTensionGEO_DES(NWIDE, NST)
            ReDim myW.PaxialBearingCap(NST)
            ReDim myW.PaxialBearingCap_DES(NST)
            ReDim myW.RES.EL(NWIDE)
            ReDim myW.RES.M(NWIDE, NST)
            ReDim myW.RES.MYY(NWIDE, NST)
            ReDim myW.RES.VI(NWIDE, NST)
            ReDim myW.RES.VJ(NWIDE, NST)
            ReDim myW.RES.VYI(NWIDE, NST)
            ReDim myW.RES.VYJ(NWIDE, NST)

            ReDim myW.RES.MultL(NWIDE, NST)
            ReDim myW.RES.MultR(NWIDE, NST)
            ReDim myW.RES.VultL(NWIDE, NST)
            ReDim myW.RES.VultR(NWIDE, NST)
            ReDim myW.RES.StressCheck(NWIDE, NST)
            ReDim myW.RES.StressCheckV(NWIDE, NST)
            ReDim myW.RES.StressCheckM(NWIDE, NST)

            ReDim myW.RES.SlabIndex(NWIDE)
            ReDim myW.RES.DoNotUseBaseWall(NWIDE, NST)
            ReDim myW.RES.MyXML(NWIDE, NST)
            ReDim myW.BaseWallIsActive(NST)

            myW.RES.Top = Me.Top
            myW.RES.L = Me.Top - Me.Bottom

            For iST = 0 To NST
                myW.BaseWallIsActive(iST) = Me.IsActive(iST)
            Next

            For i = 0 To NWIDE
                myW.RES.EL(i) = Me.EL(i)
            Next

            For iST = 0 To NST
                For i = 0 To NWIDE
                    myW.RES.MyXML(i, iST) = New MyXML_Result
                Next
            Next

        End Sub
        ''' <summary>
        ''' Only the I-end moment MI is passed as the node moment, together with both end shears and
        ''' the axial load.
        ''' </summary>
        Public Sub CopyToWallResults(ByRef MyW As WallResults, ByRef iST As Integer)

            Dim NWIDE = Me.EL.GetUpperBound(0)

            For i = 0 To NWIDE
                MyW.RES.P(i, iST) = Me.P(i, iST)
                MyW.RES.M(i, iST) = Me.MI(i, iST)
                MyW.RES.VI(i, iST) = Me.VI(i, iST)
                MyW.RES.VJ(i, iST) = Me.VJ(i, iST)
            Next

        End Sub

        ''' <summary>
        ''' The row count comes from W's elevation array, so this element's capacity arrays must
        ''' have at least that many rows.
        ''' </summary>
        Public Sub CopyWallCapToElement(ByRef W As WallResults, ByRef iST As Integer)
            'transfer capacity to the wall element class
            Dim NWIDE As Integer = W.RES.EL.GetUpperBound(0)
            For i = 0 To NWIDE
                Me.MultL(i, iST) = W.RES.MultL(i, iST)
                Me.MultR(i, iST) = W.RES.MultR(i, iST)
                Me.VultL(i, iST) = W.RES.VultL(i, iST)
                Me.VultR(i, iST) = W.RES.VultR(i, iST)
                Me.StressCheck(i, iST) = W.RES.StressCheck(i, iST)
                Me.StressCheckM(i, iST) = W.RES.StressCheckM(i, iST)
                Me.StressCheckV(i, iST) = W.RES.StressCheckV(i, iST)
            Next
        End Sub

        ''' <summary>
        ''' Shear counterpart of CopyWallCapToElement; moment capacity and its stress check are left
        ''' unchanged.
        ''' </summary>
        Public Sub CopyWallCapToElementShearOnly(ByRef W As WallResults, ByRef iST As Integer)
            'transfer capacity to the wall element class
            Dim NWIDE As Integer = W.RES.EL.GetUpperBound(0)
            For i = 0 To NWIDE
                'M ignored since its calculated in staged wall
                Me.VultL(i, iST) = W.RES.VultL(i, iST)
                Me.VultR(i, iST) = W.RES.VultR(i, iST)
                Me.StressCheckV(i, iST) = W.RES.StressCheckV(i, iST)
            Next
        End Sub


        ''' <summary>
        ''' Reduces moment capacities in place; a capacity of 300 with FS 1.5 becomes 200. Each call
        ''' divides again, so calling it twice for a stage applies FS twice, and FS 0 gives infinite
        ''' values.
        ''' </summary>
        Public Sub Mcap_DIVIDE(ByVal MyN As Integer, ByVal FS As Double)
            Dim I As Integer
            For I = 0 To Me.MI.GetUpperBound(0)
                Me.MultL(I, MyN) = Me.MultL(I, MyN) / FS
                Me.MultR(I, MyN) = Me.MultR(I, MyN) / FS
            Next
        End Sub

        ''' <summary>
        ''' Same in-place reduction for shear capacities, with the row count taken from VI.
        ''' </summary>
        Public Sub Vcap_DIVIDE(ByVal MyN As Integer, ByVal FS As Double)
            Dim I As Integer
            For I = 0 To Me.VI.GetUpperBound(0)
                Me.VultL(I, MyN) = Me.VultL(I, MyN) / FS
                Me.VultR(I, MyN) = Me.VultR(I, MyN) / FS
            Next

        End Sub
#End Region

    End Class


End Module
End Namespace
