' Fills the left-side soil spring properties of every wall node for one stage, MyN, and writes
' them into both the SpLI and SpLJ spring sets of the wall results. Each node is matched to a
' boring layer. That layer's friction angle and cohesion are reduced by the stage's soil code
' factors, then replaced by undrained Su values or Hoek-Brown values where the soil type calls for
' it. Unit weights, e50, subgrade modulus, OCR, Ko, Poisson ratio and bond are copied across with
' unit conversion. With one layer every node gets layer 1 for both sets; with more layers a first
' pass fills SpLJ and a second fills SpLI, and the passes differ in how a node lying exactly on a
' layer's EL is assigned. Where the design section carries Su profiles, springs that took Su
' strength with zero friction are further passed to AdjustForSoilSpringSuProfiles.
Imports DEEPEX2014.MOD_BoringClass
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MOD_HoekBrown
Imports DEEPEX2014.MOD_LD_Enum
Imports DEEPEX2014.MOD_SectionClass
Imports DEEPEX2014.MOD_SheetClass
Imports DEEPEX2014.MOD_SoilCodes
Imports DEEPEX2014.MOD_SoilHCFEM
Imports DEEPEX2014.MOD_StageClass
Imports DEEPEX2014.MOD_SuProfile
Imports DEEPEX2014.MOD_WallResults
Imports Clipper2Lib
Imports DEEPEX2014
Namespace DEEPEX2014
Partial Module MOD_DeepCalculator


  ''' <summary>
  ''' MyN picks the slot written in every per-stage array and the MyST entry whose soil code and
  ''' UndrainedAnalysis settings apply; SpLI, SpLJ, nPoissonI/J and RES.EL are indexed from 0 to Nd,
  ''' and MyB.MyLayers is read from index 1 upward.
  ''' </summary>
  Public Sub SetLeftSideSprings(ByRef MyB As MOD_BoringClass.Boring, ByRef MyN As Integer,
                               ByRef MyW As MOD_WallResults.WallResults, ByRef MySoils As List(Of MODsoils.Soil), ByRef MyST As List(Of MOD_StageClass.Stage),
                               ByRef UserSoilCode1 As MOD_SoilCodes.General_SoilCode,
                               ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef Soils As List(Of MODsoils.Soil), ByRef SUPROFS As List(Of SuProfile))

    'Set spring values for left side of section
    Dim MyNLayers As Integer = MyB.Nlayers
    Dim I As Integer = 1
    Dim MyI As Integer
    Dim k1, k2, k3, Fr_New, c_new As Double
    ' ConvCFactor is the reciprocal of ConvC, so dividing by it multiplies by ConvC; with ConvC =
    ' 2, c = 10 becomes 20.
    Dim ConvCFactor As Double = 1 / DS.ProjectInfo.ConvC
    ' Subgrade moduli are scaled by the square of ConvLD, on top of the ConvC factor.
    Dim KLDfactor As Double = (DS.ProjectInfo.ConvLD) ^ 2
    Dim MyUnodrainedBoring As Boolean = False
    ' Set only when a node's strength came from Su with zero friction (UndrainedAnalysis 1, or 2
    ' with IsUndrained), and that is what triggers the Su profile adjustment; mode 3 leaves it
    ' unset.
    Dim UnconfinedCompression As Boolean
    Dim DoUseSuProfiles As Boolean = False


    ' Profiles are consulted only when the design section has at least one Su profile tag;
    ' otherwise every adjustment call below is skipped.
    If DS.SuProfileTags.Count > 0 Then
      DoUseSuProfiles = True
    End If

    ' A boring with zero layers matches neither case, so no spring values are written for this
    ' stage.
    Select Case MyNLayers
      Case 1
        Try
          For MyI = 0 To MyW.Nd
            MyW.SpLI(MyI).SoilIndex(MyN) = MyB.MyLayers(1).LayerIndx
            MyW.SpLJ(MyI).SoilIndex(MyN) = MyB.MyLayers(1).LayerIndx

            MyW.SpLI(MyI).LayerIndex(MyN) = 1
            MyW.SpLJ(MyI).LayerIndex(MyN) = 1

            ' InitialUndrained follows the soil's IsUndrained flag only for Su-type soils; any
            ' other soil type is marked drained.
            If MySoils(MyB.MyLayers(1).LayerIndx).SoilType = MODsoils.InputMethodEnum.Undrained_Su Then
              MyW.SpLI(MyI).InitialUndrained(MyN) = MySoils(MyB.MyLayers(1).LayerIndx).IsUndrained
              MyW.SpLJ(MyI).InitialUndrained(MyN) = MySoils(MyB.MyLayers(1).LayerIndx).IsUndrained
            Else
              MyW.SpLI(MyI).InitialUndrained(MyN) = False
              MyW.SpLJ(MyI).InitialUndrained(MyN) = False
            End If

            ' The factors default to 1 so that, without a soil code, the divisions below leave c
            ' and Su unchanged.
            k1 = 1.0#
            k2 = 1.0#
            k3 = 1.0#
            c_new = MySoils(MyB.MyLayers(1).LayerIndx).c / ConvCFactor
            'Check  soils in Soil Design Code

            If MyST(MyN).SoilCode_Use And MySoils(MyB.MyLayers(1).LayerIndx).UseInVariation And Not MyST(MyN).UseMultipleCodes Then
              ' Single-code stage: F_Su, F_C and F_Fr come from the selected case of the stage's
              ' soil code, and only for soils flagged UseInVariation.
              k1 = SoilCodes(MyST(MyN).SoilCode_Index).S(MyST(MyN).SoilCode_Case).F_Su
              k2 = SoilCodes(MyST(MyN).SoilCode_Index).S(MyST(MyN).SoilCode_Case).F_C
              k3 = SoilCodes(MyST(MyN).SoilCode_Index).S(MyST(MyN).SoilCode_Case).F_Fr
              ' F_Fr divides tan(phi), not phi: for FR = 30 degrees and F_Fr = 1.25, tan 30 =
              ' 0.577, divided gives 0.462, and atan gives about 24.8 degrees, kept in radians.
              Fr_New = Math.Atan(Math.Tan(Soils(MyB.MyLayers(1).LayerIndx).FR * Math.PI / 180) / k3)
            ElseIf MySoils(MyB.MyLayers(1).LayerIndx).UseInVariation And MyST(MyN).UseMultipleCodes Then

              ' Multiple-code stages take their factors from the first case of UserSoilCode1
              ' instead of the project soil code list.
              k1 = UserSoilCode1.S(0).F_Su
              k2 = UserSoilCode1.S(0).F_C
              k3 = UserSoilCode1.S(0).F_Fr
              Fr_New = Math.Atan(Math.Tan(Soils(MyB.MyLayers(1).LayerIndx).FR * Math.PI / 180) / k3)
            Else
              ' No factoring applies here: the friction angle is only converted to radians, and
              ' k1, k2 and k3 stay at 1.
              Fr_New = (MySoils(MyB.MyLayers(1).LayerIndx).FR) * Math.PI / 180   'convert to Radians
              c_new = (MySoils(MyB.MyLayers(1).LayerIndx).c) / ConvCFactor

            End If


            If MySoils(MyB.MyLayers(1).LayerIndx).SoilType = MODsoils.InputMethodEnum.Undrained_Su Then
              MyW.SpLI(MyI).SoilType(MyN) = MODsoils.InputMethodEnum.Undrained_Su
              MyW.SpLJ(MyI).SoilType(MyN) = MODsoils.InputMethodEnum.Undrained_Su

              '    soilcode
              Select Case MyST(MyN).UndrainedAnalysis
                ' Drained treatment of an Su soil: the cohesion is reduced by F_C and the friction
                ' angle keeps its factored value.
                Case 0 'no
                  c_new = c_new / k2
                Case 1 '  'Yes always
                  Fr_New = 0.0
                  ' Su replaces cohesion, converted by ConvC and reduced by F_Su; Su = 50 with
                  ' ConvC = 1 and F_Su = 1.25 gives c = 40.
                  c_new = (MySoils(MyB.MyLayers(1).LayerIndx).Su / (ConvCFactor * k1))
                  UnconfinedCompression = True
                ' This applies only to layers flagged IsUndrained. Other layers keep the friction
                ' angle and take the cohesion divided by F_C, as in case 0.
                Case 2 'check first
                  If MySoils(MyB.MyLayers(1).LayerIndx).IsUndrained Then
                    c_new = (MySoils(MyB.MyLayers(1).LayerIndx).Su / (ConvCFactor * k1))
                    Fr_New = 0.0
                    UnconfinedCompression = True
                  Else
                    c_new = c_new / k2
                  End If
                Case 3 'yes always at a reduced value
                  ' Mode 3 keeps a friction term from FRu, reduced through its tangent by F_Su
                  ' rather than F_Fr, and takes Su / F_Su as cohesion.
                  Fr_New = Math.Atan(Math.Tan(Soils(MyB.MyLayers(1).LayerIndx).FRu * Math.PI / 180) / k1)
                  c_new = MySoils(MyB.MyLayers(1).LayerIndx).Su / (k1 * ConvCFactor)
              End Select

            Else
              'Same FR and c for all soil types
              c_new = c_new / k2
            End If

            ' Hoek-Brown rock with a strength model gets its strength from the converter at this
            ' stage's vertical stress SvL; Fr_New and c_new are passed after factoring together
            ' with k1, so whatever the converter leaves in them is what gets stored below.
            If MySoils(MyB.MyLayers(1).LayerIndx).SoilType = MODsoils.InputMethodEnum.HoekBrown Then
              If MySoils(MyB.MyLayers(1).LayerIndx).RockStrengthModel > MOD_HoekBrown.HoekBrownConverter.RockStrengthModelEnum.none Then
                HoekBrownConverter.SetFrictionAndCohesion(MySoils(MyB.MyLayers(1).LayerIndx),
                                                            MyW.SvL(MyI, MyN),
                                                            k1, Fr_New, c_new)
              End If
            End If

            'Small displacement values
            MyW.SpLI(MyI).SoilIndex(MyN) = MyB.MyLayers(1).LayerIndx
            ' Angles are stored in radians and cohesion in converted units, in the stage slot MyN
            ' of both springs.
            MyW.SpLI(MyI).Fr(MyN) = Fr_New
            MyW.SpLI(MyI).c(MyN) = c_new
            MyW.SpLJ(MyI).Fr(MyN) = Fr_New
            MyW.SpLJ(MyI).c(MyN) = c_new
            MyW.SpLJ(MyI).Bond(MyN) = MySoils(MyB.MyLayers(1).LayerIndx).BondConcreteWalls
            MyW.SpLI(MyI).Bond(MyN) = MySoils(MyB.MyLayers(1).LayerIndx).BondConcreteWalls

            MyW.SpLI(MyI).gT(MyN) = (MySoils(MyB.MyLayers(1).LayerIndx).gt) / ConvCFactor
            MyW.SpLI(MyI).gD(MyN) = (MySoils(MyB.MyLayers(1).LayerIndx).gd) / ConvCFactor
            ' e50 is entered as a percentage, so 1 becomes 0.01.
            MyW.SpLI(MyI).e50(MyN) = MySoils(MyB.MyLayers(1).LayerIndx).e50 / 100.0#
            ' kReese is multiplied by ConvC and by ConvLD squared.
            MyW.SpLI(MyI).k(MyN) = MySoils(MyB.MyLayers(1).LayerIndx).kReese / ConvCFactor * KLDfactor
            ' OCR is written to slot 0 rather than the stage slot, so each stage call overwrites
            ' the same entry.
            MyW.SpLI(MyI).OCR(0) = MyB.MyLayers(1).OCR
            MyW.SpLI(MyI).Ko(MyN) = MyB.MyLayers(1).Ko
            If DoUseSuProfiles Then
              If UnconfinedCompression Then AdjustForSoilSpringSuProfiles(MyW.SpLI(MyI), MySoils(MyB.MyLayers(1).LayerIndx), MyB.MyLayers(1).LayerIndx, MyN, MyB, DS, MyW.RES.EL(MyI), SUPROFS, k1)
            End If

            MyW.SpLJ(MyI).SoilIndex(MyN) = MyB.MyLayers(1).LayerIndx
            MyW.SpLJ(MyI).gT(MyN) = MyW.SpLI(MyI).gT(MyN)
            MyW.SpLJ(MyI).gD(MyN) = MyW.SpLI(MyI).gD(MyN)
            MyW.SpLJ(MyI).e50(MyN) = MyW.SpLI(MyI).e50(MyN)
            MyW.SpLJ(MyI).k(MyN) = MyW.SpLI(MyI).k(MyN)
            MyW.SpLJ(MyI).OCR(0) = MyB.MyLayers(1).OCR
            MyW.SpLJ(MyI).Ko(MyN) = MyW.SpLI(MyI).Ko(MyN)
            ' The Poisson ratio has no stage index, so the last stage processed sets it for the
            ' node.
            MyW.nPoissonI(MyI) = MySoils(MyB.MyLayers(1).LayerIndx).v
            MyW.nPoissonJ(MyI) = MySoils(MyB.MyLayers(1).LayerIndx).v

            MyW.SpLI(MyI).fDM7 = MySoils(MyB.MyLayers(1).LayerIndx).f
            MyW.SpLJ(MyI).fDM7 = MySoils(MyB.MyLayers(1).LayerIndx).f
            MyW.SpLI(MyI).Kx(MyN) = MySoils(MyB.MyLayers(1).LayerIndx).Kz
            MyW.SpLJ(MyI).Kx(MyN) = MySoils(MyB.MyLayers(1).LayerIndx).Kz
            If DoUseSuProfiles Then
              If UnconfinedCompression Then AdjustForSoilSpringSuProfiles(MyW.SpLJ(MyI), MySoils(MyB.MyLayers(1).LayerIndx), MyB.MyLayers(1).LayerIndx, MyN, MyB, DS, MyW.RES.EL(MyI), SUPROFS, k1)
            End If
          Next

        Catch ex As Exception
          ' An exception ends the single-layer fill: nodes before the failing one keep their new
          ' values, and the full exception text is shown in a message box.
          MsgBox(ex.ToString, 0, lstr(5281))
        End Try

      Case Is > 1
        I = 1
        ' The first multi-layer pass fills only the J springs, computing each value from the layer
        ' directly rather than copying from SpLI.
        For MyI = 0 To MyW.Nd
          ' The marker is cleared at each node so that a Su node does not trigger a profile
          ' adjustment on drained nodes below it.
          MyUnodrainedBoring = False
          'Establish new elevation
          If I + 1 <= MyNLayers Then
            Do While I + 1 <= MyNLayers AndAlso MyW.RES.EL(MyI) <= MyB.MyLayers(I + 1).EL
              I = I + 1
            Loop
          End If

          'check mylayer
          I = Math.Min(I, MyNLayers)

          If MySoils(MyB.MyLayers(I).LayerIndx).SoilType = MODsoils.InputMethodEnum.Undrained_Su Then
            MyW.SpLJ(MyI).InitialUndrained(MyN) = MySoils(MyB.MyLayers(I).LayerIndx).IsUndrained
          End If

          MyW.SpLJ(MyI).SoilIndex(MyN) = MyB.MyLayers(I).LayerIndx
          MyW.SpLJ(MyI).LayerIndex(MyN) = I
          k1 = 1.0#
          k2 = 1.0#
          k3 = 1.0#
          c_new = MySoils(MyB.MyLayers(I).LayerIndx).c / ConvCFactor
          'Check  soils in Soil Design Code

          If MyST(MyN).SoilCode_Use And MySoils(MyB.MyLayers(I).LayerIndx).UseInVariation And Not MyST(MyN).UseMultipleCodes Then
            k1 = SoilCodes(MyST(MyN).SoilCode_Index).S(MyST(MyN).SoilCode_Case).F_Su
            k2 = SoilCodes(MyST(MyN).SoilCode_Index).S(MyST(MyN).SoilCode_Case).F_C
            k3 = SoilCodes(MyST(MyN).SoilCode_Index).S(MyST(MyN).SoilCode_Case).F_Fr
            Fr_New = Math.Atan(Math.Tan(Soils(MyB.MyLayers(I).LayerIndx).FR * Math.PI / 180) / k3)
          ElseIf MySoils(MyB.MyLayers(I).LayerIndx).UseInVariation And MyST(MyN).UseMultipleCodes Then
            k1 = UserSoilCode1.S(0).F_Su
            k2 = UserSoilCode1.S(0).F_C
            k3 = UserSoilCode1.S(0).F_Fr
            Fr_New = Math.Atan(Math.Tan(Soils(MyB.MyLayers(I).LayerIndx).FR * Math.PI / 180) / k3)

          Else
            Fr_New = (MySoils(MyB.MyLayers(I).LayerIndx).FR) * Math.PI / 180   'convert to Radians
            c_new = (MySoils(MyB.MyLayers(I).LayerIndx).c) / ConvCFactor

          End If
          'Undrained values overrprint

          If MySoils(MyB.MyLayers(I).LayerIndx).SoilType = MODsoils.InputMethodEnum.Undrained_Su Then
            MyW.SpLJ(MyI).SoilType(MyN) = MODsoils.InputMethodEnum.Undrained_Su
            Select Case MyST(MyN).UndrainedAnalysis
              Case 0 'no
                c_new = c_new / k2
              Case 1 '  'Yes always
                Fr_New = 0.0
                c_new = (MySoils(MyB.MyLayers(I).LayerIndx).Su / (k1 * ConvCFactor))
                ' The J pass uses its own flag for the profile adjustment. Like the I-pass flag,
                ' it is cleared at every node.
                MyUnodrainedBoring = True
              Case 2 'check first
                If MySoils(MyB.MyLayers(I).LayerIndx).IsUndrained Then
                  c_new = (MySoils(MyB.MyLayers(I).LayerIndx).Su / (k1 * ConvCFactor))
                  Fr_New = 0.0
                  MyUnodrainedBoring = True
                Else
                  c_new = c_new / k2
                End If
              Case 3 'yes always at a reduced value
                Fr_New = Math.Atan(Math.Tan(Soils(MyB.MyLayers(I).LayerIndx).FRu * Math.PI / 180) / k1)
                c_new = MySoils(MyB.MyLayers(I).LayerIndx).Su / (k1 * ConvCFactor)
            End Select
          Else
            'Same FR and c for all soil types
            c_new = c_new / k2
          End If

          If MySoils(MyB.MyLayers(I).LayerIndx).SoilType = MODsoils.InputMethodEnum.HoekBrown Then
            If MySoils(MyB.MyLayers(I).LayerIndx).RockStrengthModel > MOD_HoekBrown.HoekBrownConverter.RockStrengthModelEnum.none Then
              HoekBrownConverter.SetFrictionAndCohesion(MySoils(MyB.MyLayers(I).LayerIndx),
                                                          MyW.SvL(MyI, MyN),
                                                          k1, Fr_New, c_new)
            End If
          End If

          'Small displacement values
          MyW.SpLJ(MyI).Fr(MyN) = Fr_New
          ' Cohesion here is already either factored or Su-based, depending on the branch taken
          ' above.
          MyW.SpLJ(MyI).c(MyN) = c_new
          MyW.SpLJ(MyI).Bond(MyN) = MySoils(MyB.MyLayers(I).LayerIndx).BondConcreteWalls
          MyW.SpLJ(MyI).SoilIndex(MyN) = MyB.MyLayers(I).LayerIndx
          MyW.SpLJ(MyI).gT(MyN) = (MySoils(MyB.MyLayers(I).LayerIndx).gt) / ConvCFactor
          MyW.SpLJ(MyI).gD(MyN) = (MySoils(MyB.MyLayers(I).LayerIndx).gd) / ConvCFactor
          MyW.SpLJ(MyI).e50(MyN) = MySoils(MyB.MyLayers(I).LayerIndx).e50 / 100.0#
          MyW.SpLJ(MyI).k(MyN) = MySoils(MyB.MyLayers(I).LayerIndx).kReese / ConvCFactor * KLDfactor
          MyW.SpLJ(MyI).OCR(0) = MyB.MyLayers(I).OCR
          MyW.SpLJ(MyI).Ko(MyN) = MyB.MyLayers(I).Ko
          MyW.SpLJ(MyI).fDM7 = MySoils(MyB.MyLayers(I).LayerIndx).f
          MyW.SpLJ(MyI).Kx(MyN) = MySoils(MyB.MyLayers(I).LayerIndx).Kz
          MyW.nPoissonJ(MyI) = MySoils(MyB.MyLayers(I).LayerIndx).v
          If DoUseSuProfiles Then
            ' With profiles present, only nodes that took Su above are adjusted.
            If MyUnodrainedBoring Then AdjustForSoilSpringSuProfiles(MyW.SpLJ(MyI), MySoils(MyB.MyLayers(I).LayerIndx), MyB.MyLayers(I).LayerIndx, MyN, MyB, DS, MyW.RES.EL(MyI), SUPROFS, k1)
          End If

        Next

        'Establish left spring properties
        I = 1

        For MyI = 0 To MyW.Nd
          ' The flag is reset at every node, so only nodes that took Su in modes 1 or 2 are
          ' adjusted.
          UnconfinedCompression = False
          'Establish new elevation
          If I + 1 <= MyNLayers Then
            Do While I + 1 <= MyNLayers AndAlso MyW.RES.EL(MyI) < MyB.MyLayers(I + 1).EL
              I = I + 1
            Loop
          End If

          'check mylayer
          I = Math.Min(I, MyNLayers)
          MyW.SpLI(MyI).SoilIndex(MyN) = MyB.MyLayers(I).LayerIndx
          MyW.SpLI(MyI).LayerIndex(MyN) = I
          ' InitialUndrained follows IsUndrained when SoilType is 1 and is set to False for every
          ' other type.
          If MySoils(MyB.MyLayers(I).LayerIndx).SoilType = 1 Then
            MyW.SpLI(MyI).InitialUndrained(MyN) = MySoils(MyB.MyLayers(I).LayerIndx).IsUndrained
          Else
            MyW.SpLI(MyI).InitialUndrained(MyN) = False
          End If

          k1 = 1.0#
          k2 = 1.0#
          k3 = 1.0#
          c_new = MySoils(MyB.MyLayers(I).LayerIndx).c / ConvCFactor
          'Check  soils in Soil Design Code

          If MyST(MyN).SoilCode_Use And MySoils(MyB.MyLayers(I).LayerIndx).UseInVariation And Not MyST(MyN).UseMultipleCodes Then
            k1 = SoilCodes(MyST(MyN).SoilCode_Index).S(MyST(MyN).SoilCode_Case).F_Su
            k2 = SoilCodes(MyST(MyN).SoilCode_Index).S(MyST(MyN).SoilCode_Case).F_C
            k3 = SoilCodes(MyST(MyN).SoilCode_Index).S(MyST(MyN).SoilCode_Case).F_Fr
            Fr_New = Math.Atan(Math.Tan(Soils(MyB.MyLayers(I).LayerIndx).FR * Math.PI / 180) / k3)
          ElseIf MySoils(MyB.MyLayers(I).LayerIndx).UseInVariation And MyST(MyN).UseMultipleCodes Then
            k1 = UserSoilCode1.S(0).F_Su
            k2 = UserSoilCode1.S(0).F_C
            k3 = UserSoilCode1.S(0).F_Fr
            Fr_New = Math.Atan(Math.Tan(Soils(MyB.MyLayers(I).LayerIndx).FR * Math.PI / 180) / k3)
          Else
            Fr_New = (MySoils(MyB.MyLayers(I).LayerIndx).FR) * Math.PI / 180   'convert to Radians
            c_new = (MySoils(MyB.MyLayers(I).LayerIndx).c) / ConvCFactor
          End If

          'Undrained values overrprint

          If MySoils(MyB.MyLayers(I).LayerIndx).SoilType = MODsoils.InputMethodEnum.Undrained_Su Then
            MyW.SpLI(MyI).SoilType(MyN) = MODsoils.InputMethodEnum.Undrained_Su
            Select Case MyST(MyN).UndrainedAnalysis
              Case 0 'no
                c_new = c_new / k2
              Case 1 '  'Yes always
                Fr_New = 0.0
                c_new = (MySoils(MyB.MyLayers(I).LayerIndx).Su / (ConvCFactor * k1))
                UnconfinedCompression = True
              Case 2 'check first
                If MySoils(MyB.MyLayers(I).LayerIndx).IsUndrained Then
                  c_new = (MySoils(MyB.MyLayers(I).LayerIndx).Su / (ConvCFactor * k1))
                  Fr_New = 0.0
                  UnconfinedCompression = True
                Else
                  c_new = c_new / k2
                End If
              Case 3 'yes always at a reduced value
                Fr_New = Math.Atan(Math.Tan(Soils(MyB.MyLayers(I).LayerIndx).FRu * Math.PI / 180) / k1)
                c_new = MySoils(MyB.MyLayers(I).LayerIndx).Su / (k1 * ConvCFactor)
            End Select
          Else
            'Same FR and c for all soil types
            c_new = c_new / k2
          End If

          ' This is the same Hoek-Brown override as in the J pass, using the node's vertical
          ' stress for stage MyN.
          If MySoils(MyB.MyLayers(I).LayerIndx).SoilType = MODsoils.InputMethodEnum.HoekBrown Then
            If MySoils(MyB.MyLayers(I).LayerIndx).RockStrengthModel > MOD_HoekBrown.HoekBrownConverter.RockStrengthModelEnum.none Then
              HoekBrownConverter.SetFrictionAndCohesion(MySoils(MyB.MyLayers(I).LayerIndx),
                                                          MyW.SvL(MyI, MyN),
                                                          k1, Fr_New, c_new)
            End If
          End If

          'Small displacement values
          MyW.SpLI(MyI).Fr(MyN) = Fr_New
          MyW.SpLI(MyI).c(MyN) = c_new
          MyW.SpLI(MyI).Bond(MyN) = MySoils(MyB.MyLayers(I).LayerIndx).BondConcreteWalls
          MyW.SpLI(MyI).SoilIndex(MyN) = MyB.MyLayers(I).LayerIndx
          MyW.SpLI(MyI).gT(MyN) = (MySoils(MyB.MyLayers(I).LayerIndx).gt) / ConvCFactor
          MyW.SpLI(MyI).gD(MyN) = (MySoils(MyB.MyLayers(I).LayerIndx).gd) / ConvCFactor
          MyW.SpLI(MyI).e50(MyN) = MySoils(MyB.MyLayers(I).LayerIndx).e50 / 100.0#
          ' Unit handling matches the J pass: weights and cohesion times ConvC, e50 from percent,
          ' and kReese times ConvC and ConvLD squared.
          MyW.SpLI(MyI).k(MyN) = MySoils(MyB.MyLayers(I).LayerIndx).kReese / ConvCFactor * KLDfactor
          MyW.SpLI(MyI).OCR(0) = MyB.MyLayers(I).OCR
          MyW.SpLI(MyI).Ko(MyN) = MyB.MyLayers(I).Ko
          MyW.SpLI(MyI).fDM7 = MySoils(MyB.MyLayers(I).LayerIndx).f
          MyW.SpLI(MyI).Kx(MyN) = MySoils(MyB.MyLayers(I).LayerIndx).Kz
          If DoUseSuProfiles Then
            ' The call receives the node's elevation and the same F_Su factor k1 that reduced Su
            ' above.
            If UnconfinedCompression Then AdjustForSoilSpringSuProfiles(MyW.SpLI(MyI), MySoils(MyB.MyLayers(I).LayerIndx), MyB.MyLayers(I).LayerIndx, MyN, MyB, DS, MyW.RES.EL(MyI), SUPROFS, k1)
          End If

        Next
    End Select

  End Sub


End Module
End Namespace
