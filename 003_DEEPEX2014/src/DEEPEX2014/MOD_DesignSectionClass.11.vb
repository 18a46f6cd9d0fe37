' Post-processes a design section's results across its walls and stages. It finds the smallest
' tip-wedge safety factor, scales wall and support moments, shears and reactions by a soil-code
' driving-earth factor, and copies axial forces and slab end moments out of finite-element
' results. It also builds axial and bending stiffness terms for struts, rakers, tiebacks and soil
' nails, and sizes the per-wall StageHolder list and each wall's stage list to a requested last
' index. Staging(0) is the left wall and Staging(1) the right. Loops run from 0 through
' GetNumberOfStages() or GetNumberOfWalls() inclusive, so both return a last index, not a count.
Imports DEEPEX2014.MOD_WallTemplate
Imports DEEPEX2014.MOD_SheetPiles
Imports DEEPEX2014.MOD_HeadWalls
Imports DEEPEX2014.MOD_Tiebacks
Imports DEEPEX2014.MOD_Struts
Imports DEEPEX2014.MOD_Supports
Imports DEEPEX2014.MOD_StageClass
Imports DEEPEX2014.MOD_RT_WALL
Imports DEEPEX2014.MOD_WallElements
Imports DxLibrary

Imports DEEPEX2014.GV
Imports System.Math
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MOD_WallResults
Imports DEEPEX2014.MOD_StageHolders
Imports DEEPEX2014.MOD_BethselEnum
Imports DEEPEX2014.MOD_WallStiffener
Imports DEEPEX2014.MOD_BetaConnector
Imports DEEPEX2014.MOD_Bethsel_Wall
Imports DEEPEX2014.MOD_Materials
Imports DEEPEX2014.MOD_Walls
Imports DEEPEX2014.MOD_SoilCodes
Imports DEEPEX2014.MOD_SlopeStabl
Imports DEEPEX2014.MOD_SupportElement
Imports DEEPEX2014.MODwater
Imports DEEPEX2014.MOD_Micropile
Imports DEEPEX2014.MOD_WallResultsAdjustment
Imports DEEPEX2014.MOD_PrestressedRockAnchor
Imports DEEPEX2014.MOD_ConcreteSpringWall
Imports Newtonsoft.Json.Linq

Namespace DEEPEX2014
Partial Module MOD_DesignSectionClass


    Partial Public Class DesignSection


        ''' <summary>
        ''' Critical tip-wedge safety factor for stage MyN over both walls. The right wall is
        ''' checked only when UseRightWall is set. Returns -1 when neither wall has a usable value.
        ''' </summary>
        Public Function ReturnCriticalDS_FStipWedge(ByRef MyN As Integer) As Double

            Dim Result As Double = -1

            Dim iW_L As Integer = 0
            Dim iW_R As Integer = 1
            ' This calls the single-Stage overload, where -1 means no tip-wedge result. The left
            ' and right values each count at zero or above; when both count
            ' the smaller wins, so 1.3 and 1.1 give 1.1.
            Dim FSminL As Double = ReturnCriticalDS_FStipWedge(Staging(iW_L).S(MyN))

            If FSminL >= 0 Then Result = FSminL

            ' If only the right wall has a value, it is returned alone. For example, a left value
            ' of -1 and a right value of 1.4 give 1.4.
            If UseRightWall Then
                Dim FSminR As Double = ReturnCriticalDS_FStipWedge(Staging(iW_R).S(MyN))
                If FSminR >= 0 Then
                    If FSminL >= 0 Then
                        Result = Min(FSminL, FSminR)
                    Else
                        Result = FSminR
                    End If

                End If
            End If

            Return Result

        End Function
        ''' <summary>
        ''' Tip-wedge safety factor for stage MyN of a single wall. An iW other than 0 or 1 matches
        ''' no case and leaves the result at -1.
        ''' </summary>
        Public Function ReturnCriticalDS_FStipWedge(ByRef MyN As Integer, ByRef iW As Integer) As Double

            Dim Result As Double = -1

            Select Case iW
                Case 0
                    Result = ReturnCriticalDS_FStipWedge(Staging(0).S(MyN))
                Case 1
                    Result = ReturnCriticalDS_FStipWedge(Staging(1).S(MyN))
            End Select

            Return Result

        End Function
        ''' <summary>
        ''' Smallest tip-wedge safety factor over a list of stages. A stage counts only if it has
        ''' Use_FS_TipWedge set, has been calculated and has a non-negative FS. For example, stage
        ''' values 1.5, -1 and 1.2 give 1.2.
        ''' </summary>
        Public Function ReturnCriticalDS_FStipWedge(ByRef ST As List(Of Stage)) As Double

            ' FS starts at 1000, so the result is capped there: a stage value of 1500 is returned
            ' as 1000.
            Dim FS As Double = 1000
            Dim FoundOne As Boolean
            For i As Integer = 0 To ST.Count - 1
                If ST(i).Use_FS_TipWedge And ST(i).IsCalculated Then

                    If ST(i).TipWedgeFS.FS >= 0 Then
                        FoundOne = True
                        FS = Min(FS, ST(i).TipWedgeFS.FS)
                    End If


                End If
            Next

            ' Without the FoundOne flag, the starting value of 1000 would come back as if it were
            ' a real factor, so it is turned into the -1 sentinel that the callers test for.
            If Not FoundOne Then FS = -1

            Return FS

        End Function
        ''' <summary>
        ''' Single-stage form of the scan above. It applies the same filters, the same 1000 cap and
        ''' the same -1 sentinel.
        ''' </summary>
        Public Function ReturnCriticalDS_FStipWedge(ByRef ST As Stage) As Double

            Dim FS As Double = 1000
            Dim FoundOne As Boolean

            If ST.Use_FS_TipWedge And ST.IsCalculated Then

                If ST.TipWedgeFS.FS >= 0 Then
                    FoundOne = True
                    FS = Min(FS, ST.TipWedgeFS.FS)
                End If

            End If

            If Not FoundOne Then FS = -1

            Return FS

        End Function
        ''' <summary>
        ''' When VersionIsLimitedToLEMfixed is set, forces the conventional method on and both the
        ''' spring and finite-element methods off, whatever was chosen before.
        ''' </summary>
        Public Sub ApplyOnlyLEM()
            If VersionIsLimitedToLEMfixed Then
                UseConventional = True
                UseSprings = False
                UseFE = False
            End If
        End Sub



        ''' <summary>
        ''' Sets FE_resetdisps on the first stage of the left wall of every section passed in. Other
        ''' stages and the right wall are not touched.
        ''' </summary>
        Public Shared Sub ResetFEdisplacements(ByRef DS() As DesignSection)

            ''Reset disp reference on sections
            For i = 0 To DS.GetUpperBound(0)
                DS(i).Staging(0).S(0).FE_resetdisps = True
            Next


        End Sub
        ''' <summary>
        ''' Applies the global safety-factor scaling stage by stage, using the temporary soil code
        ''' resolved for each stage. With CheckFEMcalcStatus left True, stages whose left-wall FEM
        ''' run is not marked calculated are skipped.
        ''' </summary>
        Public Sub AdjustWallSupportResultsForSafetyFactorAllStages(Optional CheckFEMcalcStatus As Boolean = True)

            Dim SOILCODE_TEMP As New General_SoilCode

            Dim iCURS As Integer = Return_CurrentUserSoilCode()

            ' SOILCODE_TEMP is reset once here and then refilled by Return_TempUserCode for every
            ' stage, so each stage reads its own multiplier settings.
            Reset_SoilCode(SOILCODE_TEMP)

            For iST = 0 To GetNumberOfStages()
                Dim ok As Boolean = True
                If CheckFEMcalcStatus Then
                    ok = Staging(0).S(iST).FEM_IsCalculated
                End If
                If ok Then
                    Return_TempUserCode(iST, iCURS, SOILCODE_TEMP)
                    ' Scaling happens only when a global multiplier is enabled for Paratie or LEM,
                    ' or the FEM multiplier mode is above zero. The factor used is F_DriveEarth.
                    If (SOILCODE_TEMP.S(0).UseGlobalMultiplierInParatie Or SOILCODE_TEMP.S(0).UseGlobalMultiplierInLEM) Or SOILCODE_TEMP.S(0).FEM_GlobalMultiplierMode > 0 Then
                        AdjustWallSupportResultsForSafetyFactor(iST, SOILCODE_TEMP.S(0).F_DriveEarth)
                    End If

                End If
            Next
        End Sub


        ''' <summary>
        ''' Multiplies all stored results of stage MyN by tempMult. This covers wall moment and
        ''' shear for every wall, hoop force when ShapeType is 2, support reactions and FEM moments
        ''' and shears, and the same quantities for wall elements active in that stage. The results
        ''' are scaled in place, so a second call for the same stage compounds the factor: 1.5
        ''' applied twice gives 2.25.
        ''' </summary>
        Public Sub AdjustWallSupportResultsForSafetyFactor(ByRef MyN As Integer, ByRef tempMult As Double)

            Dim i As Integer
            For i = 0 To GetNumberOfWalls()
                Multiply_WallM(Staging(i).Wres, MyN, tempMult)
                Multiply_WallV(Staging(i).Wres, MyN, tempMult)
                If ShapeType = 2 Then
                    Multiply_Wall_Hoop(Staging(i).Wres, MyN, tempMult)
                End If


            Next

            ' An exception from any support ends the support loop and is swallowed. Supports after
            ' it stay unscaled, but wall elements are still processed.
            Try
                For Each SP In Supports
                    Multiply_SupportR(SP, MyN, tempMult)
                    If Not SP.FEMres Is Nothing Then
                        SP.FEMres(MyN).MultMomentsShears(tempMult)
                    End If

                Next
            Catch ex As Exception

            End Try

            If WallElements.Count > 0 Then

                For i = 0 To WallElements.Count - 1
                    If WallElements(i).IsActive(MyN) Then

                        WallElements(i).Multiply_WallM(WallElements(i), MyN, tempMult)
                        WallElements(i).Multiply_WallV(WallElements(i), MyN, tempMult)
                        If ShapeType = 2 Then
                            WallElements(i).Multiply_WallHoop(WallElements(i), MyN, tempMult)
                        End If


                    End If

                Next

            End If

        End Sub
        ''' <summary>
        ''' Calls ReverseMomentsShears on each support's FEM result for every stage in which that
        ''' support is active. Supports without FEM results are skipped.
        ''' </summary>
        Public Sub AdjustMomentShearSupportFEM()
            For Each SP In Supports

                If Not SP.FEMres Is Nothing Then
                    For i = 0 To GetNumberOfStages()
                        If SP.IsActive(i) Then
                            SP.FEMres(i).ReverseMomentsShears()
                        End If
                    Next
                End If
            Next

        End Sub
        ''' <summary>
        ''' For slab supports with FEM results, copies end values into the design arrays for each
        ''' active stage. ML and VL come from the top values at the first node, and MR and VR from
        ''' the bottom values at the last node.
        ''' </summary>
        Public Sub SetLeftRightMomentsFEMslabs()

            For Each SP In Supports
                If SP.Type = eType.Slab Then
                    If Not SP.FEMres Is Nothing Then
                        For i = 0 To GetNumberOfStages()
                            If SP.IsActive(i) Then
                                SP.ML(i) = SP.FEMres(i).Mt(0)
                                SP.VL(i) = SP.FEMres(i).Qt(0)
                                Dim iLast As Integer = SP.FEMres(i).x.GetUpperBound(0)
                                SP.MR(i) = SP.FEMres(i).Mb(iLast)
                                SP.VR(i) = SP.FEMres(i).Qb(iLast)
                                ' With at least three nodes, M takes the interior bottom moment of
                                ' larger magnitude. Both extremes start at 0, so Mpos is never
                                ' negative and Mneg never positive. For interior values 3, -5 and
                                ' 2, Mpos is 3 and Mneg is -5, so M is -5. With fewer nodes, M
                                ' keeps its earlier value.
                                If iLast >= 2 Then
                                    Dim Mpos As Double = 0, Mneg As Double = 0
                                    For jj = 1 To SP.FEMres(i).x.GetUpperBound(0) - 1
                                        Mpos = Max(SP.FEMres(i).Mb(jj), Mpos)
                                        Mneg = Min(SP.FEMres(i).Mb(jj), Mneg)
                                    Next
                                    SP.M(i) = Mpos
                                    If Math.Abs(Mneg) > Mpos Then SP.M(i) = Mneg
                                End If


                            End If
                        Next
                    End If
                End If
            Next


        End Sub

        ''' <summary>
        ''' Copies the axial force at the last FEM node of each K_Element into Fx of its linked
        ''' support, for every active stage.
        ''' </summary>
        Public Sub PassSupportElementAxialForcesFromFEM()

            For Each SE In SupportElements
                Try
                    For i = 0 To GetNumberOfStages()

                        If SE.IsActive(i) Then

                            Select Case SE.Type
                                Case eType.K_Element
                                    SE.MySupport.Fx(i) = SE.FEMres(i).Nb(SE.FEMres(i).Nb.GetUpperBound(0))
                                ' Hinged rod elements assign Fx to itself, so their support force
                                ' stays as it was.
                                Case eType.HingedRodElement

                                    SE.MySupport.Fx(i) = SE.MySupport.Fx(i)

                            End Select

                        End If

                    Next
                Catch ex As Exception

                End Try
            Next

        End Sub
        ''' <summary>
        ''' Micropile pile-cap supports take their axial force Fx from the last node of their FEM
        ''' axial result in every active stage. Other support types are left as they are.
        ''' </summary>
        Public Sub PassSupportPileAxialForcesFromFEM()

            For Each SP In Supports

                Try
                    For i = 0 To GetNumberOfStages()

                        If SP.IsActive(i) Then

                            Select Case SP.Type
                                Case eType.PileCapMicroPile
                                    SP.Fx(i) = SP.FEMres(i).Nb(SP.FEMres(i).Nb.GetUpperBound(0))
                            End Select

                        End If

                    Next
                Catch ex As Exception

                End Try
            Next

        End Sub

        ''' <summary>
        ''' Makes each support element's StageInput list hold exactly nSTG + 1 entries, one per
        ''' stage, and then rechecks its 2D connections against this section.
        ''' </summary>
        Public Sub SupportElementConsistencyCheck()
            Dim nSTG As Integer = GetNumberOfStages()

            For Each SE In SupportElements

                'check inputs
                Dim LastInput As Integer = SE.StageInput.Count - 1
                If LastInput = nSTG Then

                Else
                    ' Missing entries are filled with copies of the last existing entry. With nSTG
                    ' 4 and three entries (LastInput 2), copies are added for stages 3 and 4.
                    If LastInput < nSTG Then

                        For j = LastInput + 1 To nSTG
                            Dim tempstage As New SupportElementStageParameters
                            SE.StageInput(LastInput).CopyTo(tempstage)
                            SE.StageInput.Add(tempstage)
                        Next

                    Else
                        'need to reduce
                        For j = LastInput To nSTG + 1 Step -1
                            SE.StageInput.RemoveAt(j)
                        Next

                    End If
                End If


                SE.CheckConnections2D(Me)
            Next

        End Sub

        ''' <summary>
        ''' Clears the MSE sliding, bearing and rotation results on every stage of every wall. The
        ''' flags become False and the factors return to the -1 not-found value.
        ''' </summary>
        Public Sub ResetMSEFS()

            For Windex = 0 To GetNumberOfWalls()

                For Si = 0 To Staging(Windex).S.Count - 1
                    Staging(Windex).S(Si).HasMSE_FSsliding = False
                    Staging(Windex).S(Si).FS_Sliding_MSE = -1
                    Staging(Windex).S(Si).HasMSE_FSbearing = False
                    Staging(Windex).S(Si).FS_Bearing_MSE = -1
                    Staging(Windex).S(Si).FS_ROT_MSE = -1
                Next

            Next

        End Sub

        ''' <summary>
        ''' For each retaining-type wall except CantileverTaper, zeroes moment, the two shear arrays
        ''' and P at the wall nodes up to the stem index returned by ReturnRTstemFEM, in every
        ''' stage.
        ''' </summary>
        Public Sub FEM_RTWALL_MOMENTSBELOWSTEM_ADJUST()

            Dim nW As Integer = GetNumberOfWalls()
            For Windex = 0 To nW

                If UseRT_Wall(Windex) Then
                    If Staging(Windex).RT_Wal.Type = eType.CantileverTaper Then
                        Continue For
                    End If

                    Dim nWRT As Integer = ReturnRTstemFEM(Staging(Windex).MyWall, Windex, Staging(Windex).Wres)
                    Try
                        If nWRT > 0 Then
                            ' GetNd() minus nWRT maps the index found on the reversed elevation
                            ' array back to the original node order. Nodes from there down to node
                            ' 0 are cleared. If nWRT is 0 or less, nothing is cleared.
                            For i = Staging(Windex).Wres.GetNd() - nWRT To 0 Step -1
                                For j = 0 To GetNumberOfStages()
                                    Staging(Windex).Wres.RES.M(i, j) = 0
                                    Staging(Windex).Wres.RES.VI(i, j) = 0
                                    Staging(Windex).Wres.RES.VJ(i, j) = 0
                                    Staging(Windex).Wres.RES.P(i, j) = 0
                                Next
                            Next
                        End If
                    Catch ex As Exception

                    End Try

                End If
            Next

        End Sub

        ''' <summary>
        ''' Returns the node index at the stem elevation. That elevation is the first y value of the
        ''' retaining wall plus the smaller of Th and Tt. Walls that are not retaining walls return
        ''' GetNd.
        ''' </summary>
        Public Function ReturnRTstem(ByRef MyWinst As WallInstance, ByRef Windex As Integer, ByRef MyW As WallResults) As Integer


            If MyWinst.UseRT_Wall Then
                Dim EL_STEM As Double = Staging(Windex).RT_Wal.y(0) + Min(Staging(Windex).RT_Wal.Th, Staging(Windex).RT_Wal.Tt)
                Return Find_iAtEL(MyW, EL_STEM)
            Else
                Return MyW.GetNd
            End If

        End Function

        ''' <summary>
        ''' Same stem elevation as ReturnRTstem, but searched on a reversed copy of the result
        ''' elevations. The index therefore counts from the other end of the node list, which
        ''' FEM_RTWALL_MOMENTSBELOWSTEM_ADJUST undoes.
        ''' </summary>
        Public Function ReturnRTstemFEM(ByRef MyWinst As WallInstance, ByRef Windex As Integer, ByRef MyW As WallResults) As Integer

            Dim xw() As Double

            If MyWinst.UseRT_Wall Then
                Array_Copy(Staging(Windex).Wres.RES.EL, xw, -1)
                Array.Reverse(xw)
                Dim EL_STEM As Double = Staging(Windex).RT_Wal.y(0) + Min(Staging(Windex).RT_Wal.Th, Staging(Windex).RT_Wal.Tt)
                Return Find_iAtEL(xw, EL_STEM)
            Else
                Return MyW.GetNd
            End If

        End Function

        ''' <summary>
        ''' Wrapper that enables the out-of-plane angle only when ShapeType is 3. It clamps the
        ''' support's strut index to the last strut in the array before calling the detailed
        ''' overload.
        ''' </summary>
        Public Function GetStrutRakerEI(ByRef SP As Support, ByRef OptCalculateOnSpacing As Boolean, ByRef Struts() As Strut, ByRef Steel() As StructuralMaterial) As Double
            'returns EA for strut/raker. default units k/ft2
            'Raker Force = EA * Cos(angle to horizontal) / Spacing * d(wall deflection)/dy

            Dim OptConsiderOutOfPlaneB As Boolean = False
            If Me.ShapeType = 3 Then OptConsiderOutOfPlaneB = True

            Dim ISTR As Integer
            ISTR = Min(SP.Index, Struts.GetUpperBound(0))
            GetStrutRakerEI = GetStrutRakerEI(SP, Struts(ISTR), OptCalculateOnSpacing, OptConsiderOutOfPlaneB, Steel)

        End Function
        ''' <summary>
        ''' Builds the bending term from Ixx. Ixx is doubled for double members and multiplied by
        ''' |cos(AnglePlane)| when the out-of-plane option is on. It is then scaled by
        ''' StiffAdjustPercent/100 only when AdjustStiffness is set, and divided by spacing S when
        ''' requested. Finally it is multiplied by steel E, ConvFY and ConvDX squared. For example,
        ''' Ixx 100 doubled gives 200, at 60 degrees gives 100, at 80 percent gives 80, and with S
        ''' of 2 gives 40 before E.
        ''' </summary>
        Public Function GetStrutRakerEI(ByRef SP As Support, ByRef SB As Strut, ByRef OptCalculateOnSpacing As Boolean, ByRef OptConsiderOutOfPlaneB As Boolean, ByRef Steel() As StructuralMaterial) As Double
            'returns EA for strut/raker. default units k/ft2
            'Raker Force = EA * Cos(angle to horizontal) / Spacing * d(wall deflection)/dy
            ' the spacing is adjusted if it is less than one so that the axial stiffness (E * A)/Length is not too stiff relative to the wall stiffness.
            ' By comparing the axial support stiffness to the wall and soil stiffness, a spring constant (Kspring) can be calculated. The axial
            ' stiffness of the support is recommended to be 100 times that of the wall and soil stiffness.
            'Unit, EP, and GEL only needed for metric units conversions.
            ' Strut assumed made of steel, not concrete (E constant)
            ' assume some reference height of strut within property line at the plane of the struts location

            '' Kspring = (Asoil*Sup + Awall*Sup) / (Awall*Sup + Asoil*Sup) * (E*Aact/lact - E*Aref/lref)
            'Spacing adjustment If needed => Kspacing = ((1-Sup)*(E*Aact/lact - E*Aref/lref)*(Awall*Sup +Asoil*Sup))
            '     / ( (Awall*Sup+Asoil*Sup)-(Awall*(1+Sup)+Asoil*(1+Sup))*(E*Aact/lact - E*Aref/lref))

            'Section E is 29000 for steels
            Dim lref As Double = 12 * 12
            Dim ConvL As Double = lref
            Dim ConvE As Double

            Dim ISTEEL As Integer = SB.SteelMatIndex
            ' The steel index is clamped to the last material, so an index beyond the array falls
            ' back to the last steel.
            ISTEEL = Min(ISTEEL, Steel.GetUpperBound(0))
            ConvE = Steel(ISTEEL).E

            If ProjectInfo.UnitSystem = 2 Then ConvL = 100 * 100

            If ProjectInfo.UnitSystem > 2 Then
                '32 bit issue
                ConvL = 1 / ProjectInfo.ConvDX ^ 4
            End If

            GetStrutRakerEI = SB.BM.Ixx

            If SB.IsDoubleMember Then GetStrutRakerEI *= 2

            'add angle raker to right wall

            Dim ang As Double = 1
            Dim o1 As String
            Dim o2 As String

            If OptConsiderOutOfPlaneB Then
                ang = Abs(Math.Cos(SP.AnglePlane * PI / 180))
                GetStrutRakerEI *= ang
                o1 = " cos(" & GREEK_BETA & "= " & Math.Round(SP.AnglePlane, 2) & ") "
                o2 = " cos(" & GREEK_BETA & ") "
            End If

            Dim ai As Double
            ai = SP.StiffAdjustPercent / 100
            If SP.AdjustStiffness = False Then ai = 1
            GetStrutRakerEI *= ai

            If OptCalculateOnSpacing Then GetStrutRakerEI *= 1 / SP.S

            GetStrutRakerEI = GetStrutRakerEI * ConvE * ProjectInfo.ConvFY * (ProjectInfo.ConvDX ^ 2)

        End Function

        ''' <summary>
        ''' Wrapper like the EI version. ShapeType 3 enables the out-of-plane angle, and the strut
        ''' index is clamped to the array bound.
        ''' </summary>
        Public Function GetStrutRakerEA(ByRef SP As Support, ByRef OptCalculateOnSpacing As Boolean, ByRef Struts() As Strut, ByRef Steel() As StructuralMaterial) As Double
            'returns EA for strut/raker. default units k/ft2
            'Raker Force = EA * Cos(angle to horizontal) / Spacing * d(wall deflection)/dy

            Dim OptConsiderOutOfPlaneB As Boolean = False
            If Me.ShapeType = 3 Then OptConsiderOutOfPlaneB = True

            Dim ISTR As Integer
            ISTR = Min(SP.Index, Struts.GetUpperBound(0))
            GetStrutRakerEA = GetStrutRakerEA(SP, Struts(ISTR), OptCalculateOnSpacing, OptConsiderOutOfPlaneB, Steel)

        End Function
        ''' <summary>
        ''' Axial term built the same way as the EI version but from area A. It uses the same
        ''' doubling, angle, adjustment and spacing steps, and the final conversion multiplies only
        ''' by E and ConvFY, with no ConvDX factor.
        ''' </summary>
        Public Function GetStrutRakerEA(ByRef SP As Support, ByRef SB As Strut, ByRef OptCalculateOnSpacing As Boolean, ByRef OptConsiderOutOfPlaneB As Boolean, ByRef Steel() As StructuralMaterial) As Double
            'returns EA for strut/raker. default units k/ft2
            'Raker Force = EA * Cos(angle to horizontal) / Spacing * d(wall deflection)/dy
            ' the spacing is adjusted if it is less than one so that the axial stiffness (E * A)/Length is not too stiff relative to the wall stiffness.
            ' By comparing the axial support stiffness to the wall and soil stiffness, a spring constant (Kspring) can be calculated. The axial
            ' stiffness of the support is recommended to be 100 times that of the wall and soil stiffness.
            'Unit, EP, and GEL only needed for metric units conversions.
            ' Strut assumed made of steel, not concrete (E constant)
            ' assume some reference height of strut within property line at the plane of the struts location

            '' Kspring = (Asoil*Sup + Awall*Sup) / (Awall*Sup + Asoil*Sup) * (E*Aact/lact - E*Aref/lref)
            'Spacing adjustment If needed => Kspacing = ((1-Sup)*(E*Aact/lact - E*Aref/lref)*(Awall*Sup +Asoil*Sup))
            '     / ( (Awall*Sup+Asoil*Sup)-(Awall*(1+Sup)+Asoil*(1+Sup))*(E*Aact/lact - E*Aref/lref))

            'Section E is 29000 for steels
            Dim lref As Double = 12 * 12
            Dim ConvL As Double = lref
            Dim ConvE As Double

            Dim ISTEEL As Integer = SB.SteelMatIndex
            ISTEEL = Min(ISTEEL, Steel.GetUpperBound(0))
            ConvE = Steel(ISTEEL).E

            If ProjectInfo.UnitSystem = 2 Then ConvL = 100 * 100

            If ProjectInfo.UnitSystem > 2 Then
                '32 bit issue
                ConvL = 1 / ProjectInfo.ConvDX ^ 2
            End If

            GetStrutRakerEA = SB.BM.A

            If SB.IsDoubleMember Then GetStrutRakerEA *= 2

            'add angle raker to right wall

            Dim ang As Double = 1
            Dim o1 As String
            Dim o2 As String

            If OptConsiderOutOfPlaneB Then
                ang = Abs(Math.Cos(SP.AnglePlane * PI / 180))
                GetStrutRakerEA *= ang
                o1 = " cos(" & GREEK_BETA & "= " & Math.Round(SP.AnglePlane, 2) & ") "
                o2 = " cos(" & GREEK_BETA & ") "
            End If

            Dim ai As Double
            ai = SP.StiffAdjustPercent / 100
            If SP.AdjustStiffness = False Then ai = 1
            GetStrutRakerEA *= ai

            If OptCalculateOnSpacing Then GetStrutRakerEA *= 1 / SP.S

            GetStrutRakerEA = GetStrutRakerEA * ConvE * ProjectInfo.ConvFY

        End Function

        ''' <summary>
        ''' Axial stiffness of a tieback's free length from Afree and the rebar E. It applies
        ''' |cos(AnglePlane)| when ShapeType is 3, the stiffness percentage only when
        ''' AdjustStiffness is set, and division by spacing when requested. The result is multiplied
        ''' by ConvFY.
        ''' </summary>
        Public Function GetTiebackEA(ByRef SP As Support, ByRef OptCalculateOnSpacing As Boolean, ByRef Tiebacks() As Tieback, ByRef RebarSteel() As StructuralMaterial)
            Dim OptConsiderOutOfPlaneB As Boolean = False
            If Me.ShapeType = 3 Then OptConsiderOutOfPlaneB = True
            Dim EA As Double
            Dim ISTR As Integer
            ISTR = Min(SP.Index, Tiebacks.GetUpperBound(0))
            Dim StiffAdjustPercent As Double
            StiffAdjustPercent = SP.StiffAdjustPercent / 100
            Dim A As Double = Tiebacks(ISTR).Afree
            Dim Imat As Integer = Tiebacks(ISTR).RebarMatIndex
            'TIEBACK BARS ARE STEEL
            Dim E As Double = RebarSteel(Imat).E
            Dim ConvL As Double = 12 * 12
            If ProjectInfo.UnitSystem = 2 Then ConvL = 100 * 100

            If ProjectInfo.UnitSystem > 2 Then
                '32 bit issue
                ConvL = 1 / ProjectInfo.ConvDX ^ 2
            End If

            EA = Tiebacks(ISTR).Afree
            Dim ang As Double = 1
            Dim o1 As String
            Dim o2 As String
            If OptConsiderOutOfPlaneB Then
                ang = Abs(Math.Cos(SP.AnglePlane * PI / 180))
                EA *= ang
                o1 = " cos(" & GREEK_BETA & "= " & Math.Round(SP.AnglePlane, 2) & ") "
                o2 = " cos(" & GREEK_BETA & ") "
            End If

            ' When adjustment is off, the factor becomes 1 instead of the stored percentage over
            ' 100, so Afree passes through unchanged.
            If SP.AdjustStiffness = False Then StiffAdjustPercent = 1
            EA *= (StiffAdjustPercent)
            If OptCalculateOnSpacing Then EA *= 1 / SP.S

            GetTiebackEA = EA * E * ProjectInfo.ConvFY
        End Function

        ''' <summary>
        ''' Soil-nail version of GetTiebackEA. The tieback type comes from TiebackIndex, clamped to
        ''' the array. No angle or stiffness adjustment is applied; only the optional division by
        ''' spacing and E times ConvFY are.
        ''' </summary>
        Public Function GetSoilNailEA(ByRef SP As SoilNail, ByRef OptCalculateOnSpacing As Boolean, ByRef Tiebacks() As Tieback, ByRef RebarSteel() As StructuralMaterial)
            Dim OptConsiderOutOfPlaneB As Boolean = False
            If Me.ShapeType = 3 Then OptConsiderOutOfPlaneB = True
            Dim EA As Double
            Dim ISTR As Integer
            ISTR = Min(SP.TiebackIndex, Tiebacks.GetUpperBound(0))
            Dim StiffAdjustPercent As Double = 1

            Dim A As Double = Tiebacks(ISTR).Afree
            Dim Imat As Integer = Tiebacks(ISTR).RebarMatIndex
            'TIEBACK BARS ARE STEEL
            Dim E As Double = RebarSteel(Imat).E
            Dim ConvL As Double = 12 * 12
            If ProjectInfo.UnitSystem = 2 Then ConvL = 100 * 100

            If ProjectInfo.UnitSystem > 2 Then
                '32 bit issue
                ConvL = 1 / ProjectInfo.ConvDX ^ 2
            End If

            EA = Tiebacks(ISTR).Afree

            EA *= (StiffAdjustPercent)


            If OptCalculateOnSpacing Then EA *= 1 / SP.S

            GetSoilNailEA = EA * E * ProjectInfo.ConvFY
        End Function


        ''' <summary>
        ''' Returns grout properties through the ByRef E and A arguments instead of a return value.
        ''' A is the area of a circle of diameter Dfix scaled by ConvDX squared, so a Dfix of 0.5
        ''' gives about 0.196 before conversion.
        ''' </summary>
        Public Sub GetTiebackEAgrout(ByRef SP As Support, ByRef E As Double, ByRef A As Double, ByRef OptCalculateOnSpacing As Boolean, ByRef Tiebacks() As Tieback, ByRef Concrete() As StructuralMaterial)

            Dim ISTR As Integer
            ISTR = Min(SP.Index, Tiebacks.GetUpperBound(0))
            A = Math.PI * Tiebacks(ISTR).Dfix ^ 2 / 4 * ProjectInfo.ConvDX ^ 2
            ' Concrete E is divided by ConvDX squared for unit system 1 or millimetre diameters,
            ' and multiplied by ConvE otherwise.
            If Me.ProjectInfo.UnitSystem = 1 Or Me.ProjectInfo.UnitD = Me.ProjectInfo.UnitMM Then
                E = Concrete(Tiebacks(ISTR).ConcMatIndex).E / ProjectInfo.ConvDX ^ 2
            Else
                E = Concrete(Tiebacks(ISTR).ConcMatIndex).E * ProjectInfo.ConvE
            End If

            ' Spacing divides only the area, not E.
            If OptCalculateOnSpacing Then A *= (1 / SP.S)

        End Sub

        ''' <summary>
        ''' Same grout area and modulus rules as GetTiebackEAgrout, for a soil nail whose tieback
        ''' type is found through TiebackIndex.
        ''' </summary>
        Public Sub GetsoilnailEAgrout(ByRef SP As SoilNail, ByRef E As Double, ByRef A As Double, ByRef OptCalculateOnSpacing As Boolean, ByRef Tiebacks() As Tieback, ByRef Concrete() As StructuralMaterial)

            Dim ISTR As Integer
            ISTR = Min(SP.TiebackIndex, Tiebacks.GetUpperBound(0))
            A = Math.PI * Tiebacks(ISTR).Dfix ^ 2 / 4 * ProjectInfo.ConvDX ^ 2
            If Me.ProjectInfo.UnitSystem = 1 Or Me.ProjectInfo.UnitD = Me.ProjectInfo.UnitMM Then
                E = Concrete(Tiebacks(ISTR).ConcMatIndex).E / ProjectInfo.ConvDX ^ 2
            Else
                E = Concrete(Tiebacks(ISTR).ConcMatIndex).E * ProjectInfo.ConvE
            End If

            If OptCalculateOnSpacing Then A *= (1 / SP.S)

        End Sub

        ''' <summary>
        ''' For every wall, places net water pressures on the wall results for each stage, then
        ''' computes the hydraulic gradient. Whether a stage is calculated is taken from the left
        ''' wall for all walls, and the left wall's MyWall is passed to the gradient calculation.
        ''' </summary>
        Public Sub PlaceNetWaterPressures()
            For i = 0 To GetNumberOfWalls()
                Dim nSTG As Integer = GetNumberOfStages()

                For iST = 0 To nSTG
                    If Staging(0).S(iST).IsCalculated Then

                        Place_NetWaterPressuresToWall(iST, Staging(i).Wres, Staging(i).S(iST).DR_Side, 1, 1, True)

                        HydraulicGradient_Calculate(Staging(i).Wres, iST, Staging(i).S(iST).Water, ProjectInfo, Staging(0).MyWall, Staging(i).S(iST), Me)
                    End If
                Next

            Next
        End Sub
        ''' <summary>
        ''' Index of the first stage in which the support is active, or -1 if it is never active.
        ''' </summary>
        Public Function GetSupportFirstStage(ByRef S As Support) As Integer

            For i = 0 To S.IsActive.GetUpperBound(0)
                If S.IsActive(i) Then
                    Return i
                End If
            Next
            Return -1
        End Function
        Public Function MyWall(ByVal Windex As Integer) As WallInstance
            MyWall = Staging(Windex).MyWall
        End Function
        Public Function GetWallSection(ByVal Windex As Integer, ByRef P3 As MOD_3D_Project.Project3D_Deep) As Wall
            Return P3.WallSections(Staging(Windex).MyWall.MyWallIndex)
        End Function
        Public Function WallResult(ByVal Windex As Integer) As WallResults
            Return Staging(Windex).Wres
        End Function
        ''' <summary>
        ''' Stages reads the left wall (Staging(0)) and StagesR reads the right wall (Staging(1)).
        ''' </summary>
        Public Function Stages(ByRef MyN As Integer) As Stage
            Return Staging(0).S(MyN)
        End Function
        Public Function StagesR(ByRef MyN As Integer) As Stage
            Return Staging(1).S(MyN)
        End Function
        Public Function RT_Wal(ByRef Windex As Integer) As RT_Wall
            Return Staging(Windex).RT_Wal
        End Function


        ''' <summary>
        ''' Resizes Staging so that its last index equals nW.
        ''' </summary>
        Public Sub SetNumberOfWalls(ByRef nW As Integer)
            SetNumberOfWalls(nW, Staging)
        End Sub
        ''' <summary>
        ''' nW is the last wall index, not a count. An empty list first receives one holder. Growing
        ''' appends new empty holders, and shrinking cuts from the end. With three holders and nW of
        ''' 0, RemoveRange(1, 2) leaves one.
        ''' </summary>
        Public Sub SetNumberOfWalls(ByRef nW As Integer, ByRef S As List(Of StageHolder))

            Dim CurrentNumberOfWalls As Integer
            CurrentNumberOfWalls = S.Count - 1
            If nW = CurrentNumberOfWalls Then Exit Sub
            If CurrentNumberOfWalls < 0 Then
                'add single
                Dim newStageHolder As New StageHolder
                S.Add(newStageHolder)
                CurrentNumberOfWalls = 0
            End If

            If nW < CurrentNumberOfWalls Then
                S.RemoveRange(nW + 1, CurrentNumberOfWalls - nW)
            Else
                For k = CurrentNumberOfWalls + 1 To nW
                    Dim newStageHolder As New StageHolder
                    S.Add(newStageHolder)
                Next
            End If

        End Sub
        Public Sub RedimPreserveStaging(ByVal nST As Integer)
            RedimPreserveStaging(nST, Staging)
        End Sub
        ''' <summary>
        ''' Applies the stage resize to every wall holder, passing each wall's position as iW.
        ''' </summary>
        Public Sub RedimPreserveStaging(ByVal nST As Integer, ByRef S As List(Of StageHolder))
            For i = 0 To S.Count - 1
                RedimPreserveStaging(nST, S(i).S, i)
            Next
        End Sub
        ''' <summary>
        ''' Makes the stage list end at index nST. An empty list first gets a default stage set up
        ''' for wall iW. New stages are copies of the last existing stage, named "Stage " and their
        ''' index. With two stages and nST of 3, Stage 2 and Stage 3 are added.
        ''' </summary>
        Public Sub RedimPreserveStaging(ByVal nST As Integer, ByRef ST As List(Of Stage), ByRef iW As Integer)

            Dim Last As Integer = ST.Count - 1
            If Last < 0 Then
                Dim S As New Stage
                S.SetDefaultStageMethods(Me, 0, iW)
                ST.Add(S)
                Last = 0
            End If
            If nST = Last Then Exit Sub

            If nST < Last Then
                ST.RemoveRange(nST + 1, Last - nST)
            Else
                For i = Last + 1 To nST
                    Dim S As New Stage
                    ' If copying fails, the error is ignored and the new stage keeps whatever a
                    ' fresh Stage holds, apart from its name.
                    Try
                        ST(Last).Copy(S, True, True, True, False)
                    Catch ex As Exception

                    End Try

                    S.Name = "Stage " & i
                    ST.Add(S)
                Next
            End If

        End Sub


        ''' <summary>
        ''' Copies spacing values into each wall's results. Ordinary walls take S, Sact, Spass and
        ''' Swater from the wall section at MyWallIndex. Retaining-type walls default to 1, except
        ''' GeneralType 1, which uses SpaceH with Sact and Spass capped at SpaceH and Swater set to
        ''' WidthH.
        ''' </summary>
        Public Sub SetWallResultSpacings(ByRef WSEC() As Wall)

            Dim nW As Integer = GetNumberOfWalls()
            Dim iW As Integer

            For Windex = 0 To nW
                Try

                    If Not Staging(Windex).MyWall.UseRT_Wall Then
                        iW = Staging(Windex).MyWall.MyWallIndex
                        Staging(Windex).Wres.S = WSEC(iW).S
                        Staging(Windex).Wres.Sact = WSEC(iW).Sact
                        Staging(Windex).Wres.Spass = WSEC(iW).Spass
                        Staging(Windex).Wres.Swater = WSEC(iW).Swater
                    Else
                        Staging(Windex).Wres.S = 1
                        Staging(Windex).Wres.Sact = 1
                        Staging(Windex).Wres.Spass = 1
                        Staging(Windex).Wres.Swater = 1
                        If Staging(Windex).RT_Wal.GeneralType = 1 Then
                            Staging(Windex).Wres.S = Staging(Windex).RT_Wal.SpaceH
                            Staging(Windex).Wres.Sact = Min(Staging(Windex).RT_Wal.Sact, Staging(Windex).RT_Wal.SpaceH)
                            Staging(Windex).Wres.Spass = Min(Staging(Windex).RT_Wal.Spass, Staging(Windex).RT_Wal.SpaceH)
                            Staging(Windex).Wres.Swater = Staging(Windex).RT_Wal.WidthH
                        End If

                    End If
                Catch ex As Exception

                End Try

            Next

        End Sub

    End Class

End Module

End Namespace
