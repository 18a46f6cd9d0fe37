' Two routines fill the soil properties and per-stage state of the wall's spring sets. Each spring
' set holds strength, unit weight, stiffness and layer indices taken from borings built from the
' section's layer lines. The standard routine calls SetLeftSideSprings on a boring at the wall's
' x, then SetRightSideSprings on a boring at the first right-surface point. The gravity-wall
' routine instead samples soil just outside the wall's left and right faces at each node elevation
' and factors the strength itself. Both routines then set activation and submergence per stage and
' pass each stage to DeactivateWallSpringsAboveCurrentWallTop.
Option Strict Off

Namespace DEEPEX2014
Partial Module MOD_DeepCalculator
    ''' <summary>
    ''' Fills all four spring sets of MyW for every stage, for a wall whose soil comes from custom
    ''' layer lines. The left-side assignment must run before the right-side one, because the same
    ''' boring D1 is rebuilt for the far side between the two loops. The activation pass runs last,
    ''' after the soil data is in place.
    ''' </summary>
    Sub SetUp_SoilSpringStrengthsCustomLayerLines(ByVal MyB1 As Boring, ByRef MyW As WallResults, ByRef MyST As List(Of Stage), ByRef MyGWT As GroundWater, ByRef MySoils As List(Of Soil), ByRef UserSoilCode1 As General_SoilCode, ByRef DS As DesignSection, ByRef CheckActivationsB As Boolean, ByRef Windex As Integer, ByRef Winst As WallInstance, ByRef Soils As List(Of Soil), ByRef P3 As Project3D_Deep)

        Dim D1 As Boring = New Boring
        Dim MyB As Boring = MyB1
        ' D1 is a separate Boring filled by CopyTo and then used as the target of
        ' GenerateEquivalentBoringAtX, so later rebuilds write into D1 and not into the caller's
        ' MyB1.
        MyB.CopyTo(D1)

        Dim NL As Integer = D1.Nlayers


        ' Stages are indexed 0 to SSmax; an empty stage list gives -1, so every stage loop below
        ' is skipped.
        Dim SSmax As Integer = MyST.Count - 1
        Dim LI As Integer
        Dim LJ As Integer
        Dim SI As Integer
        Dim SJ As Integer
        Dim FJ As Double = 1.0
        Dim FI As Double = 1.0
        Dim FEP As Double = 1.0
        Dim FrJ As Double
        Dim FrI As Double
        Dim cJ As Double
        Dim cI As Double
        Dim sKps As Double = 1000.0
        Dim sKrT As Double = 12 * 12.0
        Dim ks As Double
        Dim kr As Double
        Dim pw1 As Double
        Dim pw2 As Double
        Dim sk As Double
        Dim TSEL As Integer
        Dim BSEL As Integer

        ' The starting values of sKps and sKrT are replaced here. sKps is the reciprocal of ConvC,
        ' so dividing by sKps is the same as multiplying by ConvC. For example, ConvC = 0.001
        ' gives sKps = 1000.
        sKps = 1.0 / DS.ProjectInfo.ConvC
        ' sKrT is ConvLD squared; the gravity-wall routine multiplies kReese by it.
        sKrT = (DS.ProjectInfo.ConvLD) ^ 2

        '''' GENERATE EQUIVALENT BORING AT WALL ALIGNMENT
        DS.LayerLines(0).GenerateEquivalentBoringAtX(0, MyW.RES.x, DS, D1, MySoils, P3)
        ' D1 now describes the soil column at the wall alignment MyW.RES.x, and SetLeftSideSprings
        ' reads its layers for every stage.
        NL = D1.Nlayers

        '''' GET LAYER INDEX AT EACH DEEP SPRING ALONG WALL
        For ss = 0 To SSmax
            '''' CONTINUE LAYER ASSIGNMENTS
            SetLeftSideSprings(D1, ss, MyW, MySoils, MyST, UserSoilCode1, DS, Soils, P3.SuProfiles)

        Next ss
        '''' GENERATE EQUIVALENT BORING ON FAR SIDE
        DS.LayerLines(0).GenerateEquivalentBoringAtX(0, MyST(0).SurfaceR(0).X, DS, D1, MySoils, P3)
        ' D1 is rebuilt at the first point of stage 0's right surface; that x is used for all
        ' stages on the right side.
        NL = D1.Nlayers

        '''' GET LAYER INDEX AT EACH DEEP SPRING ALONG WALL
        For ss = 0 To SSmax
            '''' CONTINUE LAYER ASSIGNMENTS
            SetRightSideSprings(D1, ss, MyW, MySoils, MyST, UserSoilCode1, DS, Soils, P3.SuProfiles)

        Next ss

        ' The activation and submergence pass runs once per stage and overwrites any IsSubmerged
        ' flags set earlier.
        For ss = 0 To SSmax
            ' The left ground level is the last point of the stage's left surface (TSEL). The
            ' right ground level is the first point of the right surface (BSEL = 0).
            TSEL = MyST(ss).SurfaceL.GetUpperBound(0)
            BSEL = 0
            ' Water.Z is used for the left side and Water.Zexc for the right side.
            pw1 = MyST(ss).Water.Z
            pw2 = MyST(ss).Water.Zexc
            ' With a custom water surface, both levels are read from it: the left one at the wall
            ' x, the right one at the same right-surface x used for D1.
            If MyST(ss).Water.UseCustomSurface Then
                pw1 = MyST(ss).Water.CustomSurface.Y_Surface(MyW.RES.x)
                pw2 = MyST(ss).Water.CustomSurface.Y_Surface(MyST(ss).SurfaceR(0).X)
            End If
            For ws = 0 To MyW.Nd
                ' When CheckActivationsB is False, the IsActive flags keep whatever values they
                ' already had, and only submergence is recomputed.
                If CheckActivationsB = False Then
                Else
                    ' A node strictly below the left ground level turns both left springs on for
                    ' this stage, and a node above it turns both off.
                    If MyW.RES.EL(ws) < MyST(ss).SurfaceL(TSEL).Y Then
                        MyW.SpLI(ws).IsActive(ss) = True
                        MyW.SpLJ(ws).IsActive(ss) = True
                    End If
                    If MyW.RES.EL(ws) > MyST(ss).SurfaceL(TSEL).Y Then
                        MyW.SpLI(ws).IsActive(ss) = False
                        MyW.SpLJ(ws).IsActive(ss) = False
                    End If
                    If MyW.RES.EL(ws) = MyST(ss).SurfaceL(TSEL).Y Then
                        MyW.SpLI(ws).IsActive(ss) = False
                        MyW.SpLJ(ws).IsActive(ss) = True
                    End If

                    'Right
                    If MyW.RES.EL(ws) < MyST(ss).SurfaceR(BSEL).Y Then
                        ' The right side follows the same three-way rule, against the first point
                        ' of the stage's right surface.
                        MyW.SpRI(ws).IsActive(ss) = True
                        MyW.SpRJ(ws).IsActive(ss) = True
                    End If
                    If MyW.RES.EL(ws) > MyST(ss).SurfaceR(BSEL).Y Then
                        MyW.SpRI(ws).IsActive(ss) = False
                        MyW.SpRJ(ws).IsActive(ss) = False
                    End If
                    If MyW.RES.EL(ws) = MyST(ss).SurfaceR(BSEL).Y Then
                        MyW.SpRI(ws).IsActive(ss) = False
                        MyW.SpRJ(ws).IsActive(ss) = True
                    End If
                End If

                'submerged
                MyW.SpLI(ws).IsSubmerged(ss) = False
                MyW.SpLJ(ws).IsSubmerged(ss) = False
                ' The left springs count as submerged only when the node lies strictly below pw1;
                ' a node exactly at water level stays dry.
                If MyW.RES.EL(ws) < pw1 Then
                    MyW.SpLI(ws).IsSubmerged(ss) = True
                    MyW.SpLJ(ws).IsSubmerged(ss) = True
                End If
                'right
                MyW.SpRI(ws).IsSubmerged(ss) = False
                MyW.SpRJ(ws).IsSubmerged(ss) = False
                ' The right springs are compared with pw2, the level on the excavated side.
                If MyW.RES.EL(ws) < pw2 Then
                    MyW.SpRI(ws).IsSubmerged(ss) = True
                    MyW.SpRJ(ws).IsSubmerged(ss) = True
                End If

            Next ws
            ' Any exception raised while deactivating springs above the current wall top is
            ' discarded, so the remaining stages are still processed.
            Try
                If Not DS.WallElements Is Nothing Then
                    ' The call is made only when the section has wall elements. It uses the first
                    ' element and the staging entry at Windex.
                    DS.WallElements(0).DeactivateWallSpringsAboveCurrentWallTop(ss, MyW, DS.WallElements, Windex, Winst, DS.Staging((Windex)))
                End If
            Catch ex As Exception

            End Try
        Next ss

    End Sub
    ''' <summary>
    ''' Does the same job for a gravity wall whose outline R gives different left and right x limits
    ''' at each elevation. Soil is sampled just outside each face at each node. The four spring sets
    ''' are filled in separate loops, in the order SpLJ, SpLI, SpRJ, SpRI, each applying the stage's
    ''' strength factors and undrained option. The activation and submergence pass then runs per
    ''' stage, as in the standard routine.
    ''' </summary>
    Sub SetUp_SoilSpringStrengthsCustomLayerLines_GravityWall(ByVal MyB1 As Boring, ByRef MyW As WallResults, ByRef MyST As List(Of Stage), ByRef MyGWT As GroundWater, ByRef MySoils As List(Of Soil), ByRef UserSoilCode1 As General_SoilCode, ByRef DS As DesignSection, ByRef CheckActivationsB As Boolean, ByRef Windex As Integer, ByRef R As RT_Wall, ByRef Winst As WallInstance, ByRef Soils As List(Of Soil), ByRef P3 As Project3D_Deep)

        '########################################################################
        'SPRING SETS-  SI is connection to top/rt  SJ is connection btm/lt
        'BOTTOM CONNECTION
        'set left bottom connections of springs
        '########################################################################
        Dim dum As Integer
        Dim TSEL As Integer
        Dim BSEL As Integer
        '<<<<<<<<<<<<<<<<<<<<<<<<<>>>>>>>>>>>>>>
        Dim D1 As Boring = New Boring
        Dim MyB As Boring = MyB1
        ' D1 copies the boring passed in. Until it is rebuilt for the far side, it supplies the
        ' fallback layer 1 when no layer is found at a node.
        MyB.CopyTo(D1)
        Dim NL As Integer
        Dim NS As Integer


        Dim cJ As Double
        Dim cI As Double
        Dim gT As Double
        Dim gD As Double
        Dim E50 As Double
        Dim Fr As Double
        Dim C As Integer
        Dim pw1 As Double
        Dim pw2 As Double
        ' NS is the last valid index into MySoils; an empty list gives -1.
        NS = MySoils.Count - 1
        Dim SSmax As Integer = MyST.Count - 1

        Dim LI As Integer
        Dim LJ As Integer
        Dim SI As Integer
        Dim SJ As Integer
        Dim FJ As Double = 1.0
        Dim FI As Double = 1.0
        Dim FEP As Double = 1.0
        Dim FrJ As Double
        Dim FrI As Double
        Dim sKps As Double = 1000.0
        Dim sKrT As Double = 12 * 12.0
        Dim ks As Double
        Dim kr As Double
        Dim x1 As Double
        Dim x2 As Double

        ' Same unit scaling as in the standard routine: sKps = 1 / ConvC and sKrT = ConvLD².
        sKps = 1.0 / DS.ProjectInfo.ConvC
        sKrT = (DS.ProjectInfo.ConvLD) ^ 2

        'find left springs at bottom
        '<<<<<<<<<<<<<<<<<<<<<<<<<>>>>>>>>>>>>>>

        'find layer index
        C = 1

        ' TestObjLeft is one scratch boring, rebuilt at each sample x and reused by all four
        ' spring loops, including the right-side ones.
        Dim TestObjLeft As New Boring

        ' Left bottom (J) connections: one soil lookup per wall node, then property assignment for
        ' every stage.
        For ws = 0 To MyW.Nd
            'RTWall Gravity Walls
            Find_RT_Xlimits_AtEL(R, MyW.RES.EL(ws), x1, x2)
            ' Moving x1 0.01 to the left of the wall's left limit makes the sample fall in the
            ' soil beside the wall rather than on its face.
            x1 = x1 + (-0.01)

            DS.LayerLines(0).GenerateEquivalentBoringAtX(0, x1, DS, TestObjLeft, MySoils, P3)

            ' The value returned here is used as a layer index into TestObjLeft. A negative value
            ' means no layer was found at this point.
            C = ModMain.LayerAt_XYZ(CInt(x1), x1, MyW.RES.EL(ws), MyST(0), TestObjLeft, Winst,
                                    DS, 0, MySoils, P3)

            LI = C
            For ss = 0 To SSmax
                ' With no layer found, the soil comes from layer 1 of D1 and LI is set to 1. Later
                ' stages then skip this branch and read layer 1 of TestObjLeft.
                If LI < 0 Then
                    C = D1.MyLayers(1).LayerIndx
                    LI = 1
                Else
                    C = TestObjLeft.MyLayers(LI).LayerIndx
                End If

                ' Only cohesive soils copy the soil's undrained flag. For other soils,
                ' InitialUndrained keeps its previous value in this loop.
                If MySoils(C).SoilType = ModMain.enumSoilType.IsCohesive_ Then
                    MyW.SpLJ(ws).InitialUndrained(ss) = MySoils(C).IsUndrained
                Else

                End If

                MyW.SpLJ(ws).SoilIndex(ss) = C
                MyW.SpLJ(ws).LayerIndex(ss) = LI

                ' The factors are reset to 1 for each stage, so a stage without a soil code leaves
                ' c and friction unfactored.
                FJ = 1.0
                FEP = 1.0
                FI = 1.0
                ' cJ starts as the soil's cohesion divided by sKps. With sKps = 1000 and c = 500,
                ' cJ = 0.5.
                cJ = MySoils(C).c / sKps
                ' The stage's own soil code and case apply only when the stage uses codes, the
                ' soil takes part in variation, and multiple codes are off.
                If MyST(ss).SoilCode_Use = True And MySoils(C).UseInVariation = True And MyST(ss).UseMultipleCodes = False Then
                    FEP = SoilCodes(MyST(ss).SoilCode_Index).S(MyST(ss).SoilCode_Case).F_Su
                    FJ = SoilCodes(MyST(ss).SoilCode_Index).S(MyST(ss).SoilCode_Case).F_C
                    FI = SoilCodes(MyST(ss).SoilCode_Index).S(MyST(ss).SoilCode_Case).F_Fr
                    ' Friction is factored on its tangent and kept in radians. For example, FR =
                    ' 30° with F_Fr = 1.25 gives atan(0.5774 / 1.25) = atan(0.4619) ≈ 24.8°, about
                    ' 0.433 rad. The angle here is read from Soils, while the other properties
                    ' come from MySoils.
                    FrJ = Math.Atan(Math.Tan(Soils(C).FR * Math.PI / 180.0) / FI)
                Else
                    ' With multiple codes on, a varying soil takes its factors from the first case
                    ' of UserSoilCode1 instead.
                    If MySoils(C).UseInVariation = True And MyST(ss).UseMultipleCodes = True Then
                        FEP = UserSoilCode1.S(0).F_Su
                        FJ = UserSoilCode1.S(0).F_C
                        FI = UserSoilCode1.S(0).F_Fr
                        FrJ = Math.Atan(Math.Tan(Soils(C).FR * Math.PI / 180.0) / FI)
                    Else
                        ' Unfactored friction is simply converted from degrees to radians.
                        FrJ = MySoils(C).FR * Math.PI / 180.0
                        cJ = MySoils(C).c / sKps
                    End If

                End If


                'Undrained Analysis Options
                '###########################################################
                If MySoils(C).SoilType = ModMain.enumSoilType.IsCohesive_ Then
                    MyW.SpLJ(ws).SoilType(ss) = ModMain.enumSoilType.IsCohesive_
                    ' The stage's undrained option decides, for cohesive soil only, whether
                    ' drained cohesion, undrained strength or both are used.
                    Select Case MyST(ss).UndrainedAnalysis
                        Case enumUndrainedAnalysis.None_ 'NO UNDRAINED ANALYSIS
                            ' Drained analysis divides cohesion by the cohesion factor. With cJ =
                            ' 0.5 and F_C = 1.25, the result is 0.4.
                            cJ = cJ / FJ
                        Case enumUndrainedAnalysis.Su_Only
                            FrJ = 0
                            ' Su_Only sets friction to zero and divides Su by both the Su factor
                            ' and sKps. For example, Su = 2000, FEP = 1.5 and sKps = 1000 give
                            ' about 1.333.
                            cJ = MySoils(C).Su / (FEP * sKps)
                        Case enumUndrainedAnalysis.Ignore_Undrained_Soils
                            ' This option switches per soil: undrained soils get the Su treatment,
                            ' and other cohesive soils get factored drained cohesion.
                            If MySoils(C).IsUndrained = True Then
                                cJ = MySoils(C).Su / (FEP * sKps)
                                FrJ = 0
                            Else
                                cJ = cJ / FJ
                            End If
                        Case enumUndrainedAnalysis.SuFi
                            ' SuFi keeps a friction angle, taken from FRu and factored by the Su
                            ' factor rather than the friction factor, together with the undrained
                            ' strength.
                            FrJ = Math.Atan(Math.Tan(Soils(C).FRu * Math.PI / 180.0) / FEP)
                            cJ = MySoils(C).Su / (FEP * sKps)

                    End Select

                Else
                    ' Non-cohesive soils still divide cohesion by FJ, which stays 1 unless a soil
                    ' code applied.
                    cJ = cJ / FJ

                End If
                MyW.SpLJ(ws).Fr(ss) = FrJ
                MyW.SpLJ(ws).c(ss) = cJ
                MyW.SpLJ(ws).SoilIndex(ss) = C
                ' The total and dry unit weights are scaled by the same 1 / sKps as cohesion.
                gT = MySoils(C).gt / sKps
                MyW.SpLJ(ws).gT(ss) = gT
                gD = MySoils(C).gd / sKps
                MyW.SpLJ(ws).gD(ss) = gD
                ' E50 is stored divided by 100.
                E50 = MySoils(C).E50 / 100
                MyW.SpLJ(ws).E50(ss) = E50
                ' The kReese stiffness is divided by sKps and multiplied by ConvLD². For example,
                ' kReese = 100 with sKps = 1000 and ConvLD = 12 gives 0.1 × 144 = 14.4.
                kR = MySoils(C).kReese / sKps * sKrT
                MyW.SpLJ(ws).k(ss) = kR
                ' Ko comes from the sampled boring layer, while the other stiffness terms come
                ' from the soil record.
                MyW.SpLJ(ws).Ko(ss) = TestObjLeft.MyLayers(LI).Ko
                MyW.SpLJ(ws).Kx(ss) = MySoils(C).Kz
            Next ss
            ' OCR is read from the layer at the node elevation in the boring sampled at x1. A
            ' negative result falls back to layer 1.
            dum = TestObjLeft.LayerIndexAtEL(MyW.RES.EL(ws))
            If dum < 0 Then
                dum = 1
            End If
            ' Only the first OCR slot is written, and only once per node rather than per stage.
            MyW.SpLJ(ws).OCR(0) = TestObjLeft.MyLayers(dum).OCR
            ' fDM7 and the Poisson ratio come from the soil chosen for the last stage of the loop.
            MyW.SpLJ(ws).fDM7 = MySoils(C).f
            MyW.nPoissonJ(ws) = MySoils(C).V
        Next ws

        ' Left top (I) connections repeat the left-side sampling at the same offset x1 and fill
        ' SpLI.
        C = 1
        '<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<

        For ws = 0 To MyW.Nd

            'RTWall Gravity Walls
            Find_RT_Xlimits_AtEL(R, MyW.RES.EL(ws), x1, x2)
            x1 = x1 + (-0.01)

            DS.LayerLines(0).GenerateEquivalentBoringAtX(0, x1, DS, TestObjLeft, MySoils, P3)

            ' This lookup passes Soils where the SpLJ loop passed MySoils.
            C = ModMain.LayerAt_XYZ(CInt(x1), x1, MyW.RES.EL(ws), MyST(0), TestObjLeft, Winst,
                                    DS, 0, Soils, P3)

            LI = C
            ' LI is set to 1 before the stage loop, so the negative-LI branch below is not taken
            ' in this loop.
            If LI < 0 Then
                LI = 1
            End If
            For ss = 0 To SSmax
                If LI < 0 Then
                    C = D1.MyLayers(1).LayerIndx
                Else
                    C = TestObjLeft.MyLayers(LI).LayerIndx
                End If
                MyW.SpLI(ws).SoilIndex(ss) = C
                MyW.SpLI(ws).LayerIndex(ss) = LI
                ' Here InitialUndrained is written for every soil: False for non-cohesive soils
                ' and the soil's own flag for cohesive ones.
                If Not MySoils(C).SoilType = ModMain.enumSoilType.IsCohesive_ Then
                    MyW.SpLI(ws).InitialUndrained(ss) = False
                Else
                    MyW.SpLI(ws).InitialUndrained(ss) = MySoils(C).IsUndrained
                End If
                FJ = 1.0
                FI = 1.0
                FEP = 1.0
                ' From here on, SpLI follows the same factoring and undrained rules as SpLJ, with
                ' FrI holding the friction angle.
                cJ = MySoils(C).c / sKps
                If MyST(ss).SoilCode_Use = True And MySoils(C).UseInVariation = True And MyST(ss).UseMultipleCodes = False Then
                    FEP = SoilCodes(MyST(ss).SoilCode_Index).S(MyST(ss).SoilCode_Case).F_Su
                    FJ = SoilCodes(MyST(ss).SoilCode_Index).S(MyST(ss).SoilCode_Case).F_C
                    FI = SoilCodes(MyST(ss).SoilCode_Index).S(MyST(ss).SoilCode_Case).F_Fr
                    FrI = Math.Atan(Math.Tan(Soils(C).FR * Math.PI / 180.0) / FI)
                Else
                    If MySoils(C).UseInVariation = True And MyST(ss).UseMultipleCodes = True Then
                        FEP = UserSoilCode1.S(0).F_Su
                        FJ = UserSoilCode1.S(0).F_C
                        FI = UserSoilCode1.S(0).F_Fr
                        FrI = Math.Atan(Math.Tan(Soils(C).FR * Math.PI / 180.0) / FI)
                    Else
                        FrI = MySoils(C).FR * Math.PI / 180.0
                        cJ = MySoils(C).c / sKps
                    End If

                End If

                'Undrained Analysis Options
                '###########################################################
                If MySoils(C).SoilType = ModMain.enumSoilType.IsCohesive_ Then

                    MyW.SpLI(ws).SoilType(ss) = ModMain.enumSoilType.IsCohesive_
                    Select Case MyST(ss).UndrainedAnalysis
                        Case enumUndrainedAnalysis.None_   'NO UNDRAINED ANALYSIS
                            cJ = cJ / FJ

                        Case enumUndrainedAnalysis.Su_Only
                            FrI = 0
                            cJ = MySoils(C).Su / (sKps * FEP)
                        Case enumUndrainedAnalysis.Ignore_Undrained_Soils
                            If MySoils(C).IsUndrained = True Then
                                cJ = MySoils(C).Su / (sKps * FEP)
                                FrI = 0
                            Else
                                cJ = cJ / FJ
                            End If
                        Case enumUndrainedAnalysis.SuFi
                            FrI = Math.Atan(Math.Tan(Soils(C).FRu * Math.PI / 180.0) / FEP)
                            cJ = MySoils(C).Su / (FEP * sKps)

                    End Select

                Else
                    cJ = cJ / FJ

                End If

                MyW.SpLI(ws).Fr(ss) = FrI
                MyW.SpLI(ws).c(ss) = cJ
                MyW.SpLI(ws).SoilIndex(ss) = C
                gT = MySoils(C).gt / sKps
                MyW.SpLI(ws).gT(ss) = gT
                gD = MySoils(C).gd / sKps
                MyW.SpLI(ws).gD(ss) = gD
                E50 = MySoils(C).E50 / 100
                MyW.SpLI(ws).E50(ss) = E50
                kR = MySoils(C).kReese / sKps * sKrT
                MyW.SpLI(ws).k(ss) = kR
                MyW.SpLI(ws).Ko(ss) = TestObjLeft.MyLayers(LI).Ko
                MyW.SpLI(ws).Kx(ss) = MySoils(C).Kz
            Next ss
            ' The boring is rebuilt at the same x1 before the OCR lookup, so OCR comes from the
            ' left-side column for this node.
            DS.LayerLines(0).GenerateEquivalentBoringAtX(0, x1, DS, TestObjLeft, MySoils, P3)
            dum = TestObjLeft.LayerIndexAtEL(MyW.RES.EL(ws))
            If dum < 0 Then
                dum = 1
            End If
            MyW.SpLI(ws).OCR(0) = TestObjLeft.MyLayers(dum).OCR
            ' SpLI does not set a Poisson ratio; nPoissonI is set in the right top loop.
            MyW.SpLI(ws).fDM7 = MySoils(C).f
        Next ws

        '#########################################################################
        'RIGHT WALL - ON FRONT, ON RIGHT SIDE OF WALL ELEMENT -THIS IS FRONT SIDE OF SPRING
        ' NOTE;  JOINT FAR SIDE IS FRONT OF WALL ON ERODED SIDE

        'generate boring for other side of wall
        DS.LayerLines(0).GenerateEquivalentBoringAtX(0, MyST(0).SurfaceR(0).X, DS, D1, MySoils, P3)
        ' From here, D1 describes the far-side column at stage 0's first right-surface point. The
        ' right-side loops use it as their fallback layer 1.
        NL = D1.Nlayers
        C = 1

        For ws = 0 To MyW.Nd

            'RTWall Gravity Walls
            Find_RT_Xlimits_AtEL(R, MyW.RES.EL(ws), x2, x2)
            ' The limit written into x2 is moved 0.01 to the right, so the sample lies just beyond
            ' the wall's right face.
            x2 = x2 + 0.01

            DS.LayerLines(0).GenerateEquivalentBoringAtX(0, x2, DS, TestObjLeft, MySoils, P3)

            C = ModMain.LayerAt_XYZ(CInt(x2), x2, MyW.RES.EL(ws), MyST(0), TestObjLeft, Winst,
                                    DS, 0, Soils, P3)

            ' A negative lookup is set to LI = 1 before the stage loop, while C keeps its value
            ' for the first branch test below.
            LI = C
            If LI < 0 Then
                LI = 1
            End If
            For ss = 0 To SSmax
                ' When no layer was found, the first stage takes layer 1 of D1. On later stages C
                ' holds a soil index, so the lookup switches to layer LI of TestObjLeft.
                If C < 0 Then
                    C = D1.MyLayers(1).LayerIndx
                Else
                    C = TestObjLeft.MyLayers(LI).LayerIndx
                End If

                ' This second check makes sure C is not negative before it is used to index
                ' MySoils.
                If C < 0 Then C = D1.MyLayers(1).LayerIndx
                If MySoils(C).SoilType = ModMain.enumSoilType.IsCohesive_ Then
                    MyW.SpRJ(ws).InitialUndrained(ss) = MySoils(C).IsUndrained
                Else

                End If

                MyW.SpRJ(ws).SoilIndex(ss) = C
                MyW.SpRJ(ws).LayerIndex(ss) = LI

                FJ = 1.0
                FI = 1.0
                FEP = 1.0
                ' SpRJ gets the same code factoring and undrained options as the left springs,
                ' using the far-side soil.
                cJ = MySoils(C).c / sKps
                If MyST(ss).SoilCode_Use = True And MySoils(C).UseInVariation = True And MyST(ss).UseMultipleCodes = False Then
                    FEP = SoilCodes(MyST(ss).SoilCode_Index).S(MyST(ss).SoilCode_Case).F_Su
                    FJ = SoilCodes(MyST(ss).SoilCode_Index).S(MyST(ss).SoilCode_Case).F_C
                    FI = SoilCodes(MyST(ss).SoilCode_Index).S(MyST(ss).SoilCode_Case).F_Fr
                    FrJ = Math.Atan(Math.Tan(Soils(C).FR * Math.PI / 180.0) / FI)
                Else
                    If MySoils(C).UseInVariation = True And MyST(ss).UseMultipleCodes = True Then
                        FEP = UserSoilCode1.S(0).F_Su
                        FJ = UserSoilCode1.S(0).F_C
                        FI = UserSoilCode1.S(0).F_Fr
                        FrJ = Math.Atan(Math.Tan(Soils(C).FR * Math.PI / 180.0) / FI)
                    Else
                        FrJ = MySoils(C).FR * Math.PI / 180.0
                        cJ = MySoils(C).c / sKps

                    End If

                End If

                'Undrained Analysis Options
                '###########################################################
                If MySoils(C).SoilType = ModMain.enumSoilType.IsCohesive_ Then
                    MyW.SpRJ(ws).SoilType(ss) = ModMain.enumSoilType.IsCohesive_

                    Select Case MyST(ss).UndrainedAnalysis
                        Case enumUndrainedAnalysis.None_ 'NO UNDRAINED ANALYSIS
                            cJ = cJ / FJ
                        Case enumUndrainedAnalysis.Su_Only
                            FrJ = 0
                            cJ = MySoils(C).Su / (FEP * sKps)
                        Case enumUndrainedAnalysis.Ignore_Undrained_Soils
                            If MySoils(C).IsUndrained = True Then
                                cJ = MySoils(C).Su / (FEP * sKps)
                                FrJ = 0
                            Else
                                cJ = cJ / FJ
                            End If
                        Case enumUndrainedAnalysis.SuFi
                            FrJ = Math.Atan(Math.Tan(Soils(C).FRu * Math.PI / 180.0) / FEP)
                            cJ = MySoils(C).Su / (FEP * sKps)

                    End Select
                Else
                    cJ = cJ / FJ
                End If

                MyW.SpRJ(ws).Fr(ss) = FrJ
                MyW.SpRJ(ws).c(ss) = cJ
                MyW.SpRJ(ws).SoilIndex(ss) = C

                gT = MySoils(C).gt / sKps
                MyW.SpRJ(ws).gT(ss) = gT
                gD = MySoils(C).gd / sKps
                MyW.SpRJ(ws).gD(ss) = gD
                E50 = MySoils(C).E50 / 100
                MyW.SpRJ(ws).E50(ss) = E50
                kR = MySoils(C).kReese / sKps * sKrT
                MyW.SpRJ(ws).k(ss) = kR
                MyW.SpRJ(ws).Ko(ss) = TestObjLeft.MyLayers(LI).Ko
                MyW.SpRJ(ws).Kx(ss) = MySoils(C).Kz

            Next ss

            ' The boring is rebuilt at x2 before the OCR lookup at the node elevation.
            DS.LayerLines(0).GenerateEquivalentBoringAtX(0, x2, DS, TestObjLeft, MySoils, P3)
            dum = TestObjLeft.LayerIndexAtEL(MyW.RES.EL(ws))
            If dum < 0 Then
                dum = 1
            End If
            MyW.SpRJ(ws).OCR(0) = TestObjLeft.MyLayers(dum).OCR
            MyW.SpRJ(ws).fDM7 = MySoils(C).f
            ' nPoissonJ was already set in the left bottom loop. The value written here, from the
            ' right-side soil, is the one that remains.
            MyW.nPoissonJ(ws) = MySoils(C).V
        Next ws

        ' Right top (I) connections repeat the right-side sampling and fill SpRI.
        C = 1

        '#########################################################################
        'TOP CONNECTION
        '####################################################
        Const offset As Double = 0.01
        For ws = 0 To MyW.Nd


            'RTWall Gravity Walls
            Find_RT_Xlimits_AtEL(R, MyW.RES.EL(ws), x2, x2)
            ' The shared offset moves the sample beyond the right limit, matching the SpRJ loop.
            x2 = x2 + offset

            DS.LayerLines(0).GenerateEquivalentBoringAtX(0, x2, DS, TestObjLeft, MySoils, P3)

            ' The lookup runs on the boring just rebuilt at x2. A negative result gives LI = 1,
            ' and C decides the fallback on the first stage, as in the SpRJ loop.
            C = ModMain.LayerAt_XYZ(CInt(x2), x2, MyW.RES.EL(ws), MyST(0), TestObjLeft, Winst,
                                    DS, 0, Soils, P3)

            LI = C
            If LI < 0 Then
                LI = 1
            End If
            For ss = 0 To SSmax
                If C < 0 Then
                    C = D1.MyLayers(1).LayerIndx
                Else
                    C = TestObjLeft.MyLayers(LI).LayerIndx
                End If

                MyW.SpRI(ws).SoilIndex(ss) = C
                MyW.SpRI(ws).LayerIndex(ss) = LI
                ' Cohesive soils copy their undrained flag, and all other soils get False.
                If MySoils(C).SoilType = ModMain.enumSoilType.IsCohesive_ Then
                    MyW.SpRI(ws).InitialUndrained(ss) = MySoils(C).IsUndrained
                Else
                    MyW.SpRI(ws).InitialUndrained(ss) = False
                End If
                FJ = 1.0
                FI = 1.0
                FEP = 1.0
                cJ = MySoils(C).c / sKps
                If MyST(ss).SoilCode_Use = True And MySoils(C).UseInVariation = True And MyST(ss).UseMultipleCodes = False Then
                    FEP = SoilCodes(MyST(ss).SoilCode_Index).S(MyST(ss).SoilCode_Case).F_Su

                    FJ = SoilCodes(MyST(ss).SoilCode_Index).S(MyST(ss).SoilCode_Case).F_C
                    FI = SoilCodes(MyST(ss).SoilCode_Index).S(MyST(ss).SoilCode_Case).F_Fr
                    FrI = Math.Atan(Math.Tan(Soils(C).FR * Math.PI / 180.0) / FI)
                Else
                    If MySoils(C).UseInVariation = True And MyST(ss).UseMultipleCodes = True Then
                        FEP = UserSoilCode1.S(0).F_Su
                        FJ = UserSoilCode1.S(0).F_C
                        FI = UserSoilCode1.S(0).F_Fr
                        FrI = Math.Atan(Math.Tan(Soils(C).FR * Math.PI / 180.0) / FI)
                    Else
                        FrI = MySoils(C).FR * Math.PI / 180.0
                        cJ = MySoils(C).c / sKps
                    End If

                End If

                'Undrained Analysis Options
                '###########################################################


                If MySoils(C).SoilType = ModMain.enumSoilType.IsCohesive_ Then
                    MyW.SpRI(ws).SoilType(ss) = ModMain.enumSoilType.IsCohesive_
                    Select Case MyST(ss).UndrainedAnalysis
                        Case enumUndrainedAnalysis.None_
                            'NO UNDRAINED ANALYSIS
                            cJ = cJ / FJ
                        Case enumUndrainedAnalysis.Su_Only
                            FrI = 0
                            cJ = MySoils(C).Su / (sKps * FEP)
                        Case enumUndrainedAnalysis.Ignore_Undrained_Soils
                            If MySoils(C).IsUndrained = True Then
                                cJ = MySoils(C).Su / (sKps * FEP)
                                FrI = 0
                            Else
                                cJ = cJ / FJ
                            End If
                        Case enumUndrainedAnalysis.SuFi
                            FrI = Math.Atan(Math.Tan(Soils(C).FRu * Math.PI / 180.0) / FEP)
                            cJ = MySoils(C).Su / (FEP * sKps)
                    End Select

                Else
                    cJ = cJ / FJ
                End If

                MyW.SpRI(ws).Fr(ss) = FrI
                MyW.SpRI(ws).c(ss) = cJ
                MyW.SpRI(ws).SoilIndex(ss) = C
                gT = MySoils(C).gt / sKps
                MyW.SpRI(ws).gT(ss) = gT
                gD = MySoils(C).gd / sKps
                MyW.SpRI(ws).gD(ss) = gD
                E50 = MySoils(C).E50 / 100
                MyW.SpRI(ws).E50(ss) = E50
                kR = MySoils(C).kReese / sKps * sKrT
                MyW.SpRI(ws).k(ss) = kR
                MyW.SpRI(ws).Ko(ss) = TestObjLeft.MyLayers(LI).Ko
                MyW.SpRI(ws).Kx(ss) = MySoils(C).Kz

            Next ss

            dum = TestObjLeft.LayerIndexAtEL(MyW.RES.EL(ws))
            If dum < 0 Then
                dum = 1
            End If
            MyW.SpRI(ws).OCR(0) = TestObjLeft.MyLayers(dum).OCR
            MyW.SpRI(ws).fDM7 = MySoils(C).f
            ' nPoissonI is set only here, from the right-side soil of the last stage.
            MyW.nPoissonI(ws) = MySoils(C).V

        Next ws

        'check if current wall top
        For ss = 0 To SSmax
            ' The per-stage activation and submergence pass is identical to the standard
            ' routine's: left ground at the last left-surface point, right ground at the first
            ' right-surface point.
            TSEL = MyST(ss).SurfaceL.GetUpperBound(0)
            BSEL = 0
            pw1 = MyST(ss).Water.Z
            pw2 = MyST(ss).Water.Zexc
            If MyST(ss).Water.UseCustomSurface Then
                pw1 = MyST(ss).Water.CustomSurface.Y_Surface(MyW.RES.x)
                pw2 = MyST(ss).Water.CustomSurface.Y_Surface(MyST(ss).SurfaceR(0).X)
            End If
            For ws = 0 To MyW.Nd
                ' When CheckActivationsB is False, activation is left untouched and only
                ' submergence is rebuilt.
                If CheckActivationsB = False Then
                Else
                    If MyW.RES.EL(ws) < MyST(ss).SurfaceL(TSEL).Y Then
                        MyW.SpLI(ws).IsActive(ss) = True
                        MyW.SpLJ(ws).IsActive(ss) = True
                    End If
                    If MyW.RES.EL(ws) > MyST(ss).SurfaceL(TSEL).Y Then
                        MyW.SpLI(ws).IsActive(ss) = False
                        MyW.SpLJ(ws).IsActive(ss) = False
                    End If
                    If MyW.RES.EL(ws) = MyST(ss).SurfaceL(TSEL).Y Then
                        MyW.SpLI(ws).IsActive(ss) = False
                        MyW.SpLJ(ws).IsActive(ss) = True
                    End If

                    'Right
                    If MyW.RES.EL(ws) < MyST(ss).SurfaceR(BSEL).Y Then
                        MyW.SpRI(ws).IsActive(ss) = True
                        MyW.SpRJ(ws).IsActive(ss) = True
                    End If
                    If MyW.RES.EL(ws) > MyST(ss).SurfaceR(BSEL).Y Then
                        MyW.SpRI(ws).IsActive(ss) = False
                        MyW.SpRJ(ws).IsActive(ss) = False
                    End If
                    If MyW.RES.EL(ws) = MyST(ss).SurfaceR(BSEL).Y Then
                        MyW.SpRI(ws).IsActive(ss) = False
                        MyW.SpRJ(ws).IsActive(ss) = True
                    End If
                End If

                'submerged
                MyW.SpLI(ws).IsSubmerged(ss) = False
                MyW.SpLJ(ws).IsSubmerged(ss) = False
                ' Submergence needs the node to be strictly below the water level on that side.
                If MyW.RES.EL(ws) < pw1 Then
                    MyW.SpLI(ws).IsSubmerged(ss) = True
                    MyW.SpLJ(ws).IsSubmerged(ss) = True
                End If
                'right
                MyW.SpRI(ws).IsSubmerged(ss) = False
                MyW.SpRJ(ws).IsSubmerged(ss) = False
                If MyW.RES.EL(ws) < pw2 Then
                    MyW.SpRI(ws).IsSubmerged(ss) = True
                    MyW.SpRJ(ws).IsSubmerged(ss) = True
                End If

            Next ws
            ' Errors from the wall-top deactivation are discarded so that the remaining stages are
            ' still processed.
            Try
                If Not DS.WallElements Is Nothing Then
                    DS.WallElements(0).DeactivateWallSpringsAboveCurrentWallTop(ss, MyW, DS.WallElements, Windex, Winst, DS.Staging((Windex)))
                End If
            Catch ex As Exception

            End Try
        Next ss


    End Sub

End Module
End Namespace
