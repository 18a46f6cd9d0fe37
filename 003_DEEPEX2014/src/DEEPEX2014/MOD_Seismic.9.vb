' Computes the seismic contributions used in a retaining-wall stage analysis: inertia loads from
' the wall's own weight, and pseudo-static active and passive earth-pressure coefficients.
' Seismic_AddWallElementInertiaEffects gets a weight per unit length from
' Calculate_WallLinearWeight, scales it by the horizontal acceleration and adds it node by node
' into the WallResults seismic load arrays. Return_KaEQ and Return_KpEQ resolve soil permeability
' and wall friction, then pass the work to Mononobe_Kae, Coulomb_KpEQ or Lancellota_KpEQ. The last
' two get the seismic inclination angle from ReturnThetaEQ. Every entry point that reports appends
' its trace to a caller-owned echo string, and optionally writes summary records to the XML
' result.
Imports DEEPEX2014.MOD_DeepCalculator
Imports DEEPEX2014.Mod_HydrodynamicPressure
Imports DEEPEX2014.MOD_XmlResults.MyXML_Result
Imports DEEPEX2014.MOD_WallElements
Imports DEEPEX2014.MOD_WallResults
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MOD_StageClass
Imports DEEPEX2014.MOD_WallClasses
Imports DEEPEX2014.MODsoils
Imports DEEPEX2014.Mod_Math
Imports DEEPEX2014.MOD_Walls
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MOD_BoringClass
Imports DEEPEX2014.MOD_XmlResults
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_Materials
Imports DEEPEX2014.MOD_ProgressReports
Namespace DEEPEX2014
Partial Module MOD_Seismic

#Region "ADD WALL INERITA EFFECATS"


    ''' <summary>
    ''' Adds the wall inertia load of one wall element to stage column MyN of the result arrays. The
    ''' sign comes from DR_SIDE, and the node range runs from the element top down to its bottom, or
    ''' to the lower excavation surface when EQ_Hexc is set. Loads are accumulated with +=, so
    ''' calling twice for the same element and stage doubles the load.
    ''' </summary>
    Public Sub Seismic_AddWallElementInertiaEffects(ByRef WEL As WallElement, ByRef MyN As Integer, ByRef aX As Double, ByRef DR_SIDE As Integer,
                                                    ByRef MyW As WallResults, ByRef MyI As ProjectInformation,
                                                    ByRef ST As Stage, ByRef ECHOstring As String,
                                                    ByRef AddToHydrodynamicB As Boolean, ByRef Windex As Integer, ByRef WSEC() As Wall,
                                                    ByRef OptRecordXML As Boolean, ByRef MyXML As MyXML_Result, ByRef P3 As Project3D_Deep)
        ' Any exception ends the method without rethrowing, so echo text and array entries added
        ' before the failure are kept.
        Try
            Dim i, UNDER_W_element, ABOVE_W_element As Integer
            Dim a_seism_scale, EQwl, WL As Double

            'COMPUTE WEIGHT PER UNIT LENGTH
            WL = Calculate_WallLinearWeight(WSEC(WEL.WallProperty(MyN)), MyI, P3.Steel, P3.Concrete, P3.RebarSteel, P3.Timber)
            ' Equivalent seismic line load, for example WL=5 and aX=0.2 give EQwl=1.0 in the same
            ' weight-per-length units.
            EQwl = WL * aX

            'COMPUTE EQUIVALENT WEIGHT PER UNIT LENGTH!!!
            ECHOstring = ECHOstring & "* Wall seismic inertia effects included, " &
                         "for wall element " & WEL.Name & " weight WL=" & Math.Round(WL, 5) & " " & MyI.UnitWL & vbNewLine
            ECHOstring = ECHOstring & "*      seismic inertia  EQwl= WL x ax " & Math.Round(EQwl, 5) & " " & MyI.UnitWL & vbNewLine

            'RECORD SUMMARY INPUT
            If OptRecordXML = True Then
                MyXML.Add_SimpleText("Wall element " & WEL.Name & " uses wall section: " & WSEC(WEL.WallProperty(MyN)).Name & " for stage: " & ST.Name)
                MyXML.Add_SimpleEqual("Wall seismic inertia effects included for wall element " & WEL.Name & " with weight WL", "elem." & WEL.Name, Math.Round(WL, 3), MyI.UnitWL)
                MyXML.Add_TwoParameterMultiply(GREEK_DELTA_CAP & "EQ", "wel." & WEL.Name, "WL", "elem." & WEL.Name, "A", "x", Math.Round(EQwl, 3), MyI.UnitS)
            End If
            ' The echo and XML above record the unsigned value; only the array entries receive the
            ' sign chosen here.
            a_seism_scale = 1
            If DR_SIDE > 0 Then
                a_seism_scale = -1
            End If
            ' When DR_SIDE is positive the load is reversed, so EQwl=1.0 becomes -1.0 and acts
            ' toward the opposite side.
            EQwl = EQwl * a_seism_scale
            'FIND EL INDEX AT THE WALL'S UNDER-ELEMENT TOP
            UNDER_W_element = Find_iAtEL(MyW, WEL.Bottom)
            ' Clamps the bottom node index so it can never exceed the last elevation in
            ' MyW.RES.EL.
            UNDER_W_element = System.Math.Min(UNDER_W_element, MyW.RES.EL.GetUpperBound(0))
            ' With EQ_Hexc, the lower limit becomes the lower of the two ground surfaces: the last
            ' point of the left surface and the first point of the right. That level is not
            ' allowed below the element bottom.
            If ST.EQ_Hexc = True Then
                Dim hangingwaterL, hangingwaterR, hangingwater As Double
                hangingwaterL = ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y
                hangingwaterR = ST.SurfaceR(0).Y
                hangingwater = System.Math.Min(hangingwaterL, hangingwaterR)
                hangingwater = System.Math.Max(hangingwater, WEL.Bottom)
                ' The surface level is used only when it lies between the top elevation EL(0) and
                ' the wall tip (Top - L); otherwise the clamped element-bottom index is kept.
                If hangingwater <= MyW.RES.EL(0) And hangingwater >= (MyW.RES.Top - MyW.RES.L) Then
                    UNDER_W_element = Find_iAtEL(MyW, hangingwater)
                Else
                    UNDER_W_element = UNDER_W_element
                End If

                ' Keeps the bottom index non-negative when Find_iAtEL returns a negative value.
                UNDER_W_element = System.Math.Max(UNDER_W_element, 0)
            End If

            'FIND EL INDEX AT THE WALL'S TOP
            ABOVE_W_element = Find_iAtEL(MyW, WEL.Top)
            ' Keeps the top index non-negative, as for the bottom index.
            ABOVE_W_element = System.Math.Max(ABOVE_W_element, 0)

            'ADD VERTICAL FORCES!!!! 
            If AddToHydrodynamicB = False Then
                ' Each interval between nodes i and i+1 gets the load at its upper end through
                ' EQJ(i) and at its lower end through EQI(i+1). For example ABOVE=2 and UNDER=5
                ' add to EQJ at 2,3,4 and EQI at 3,4,5. Equal indices add nothing, and ABOVE
                ' greater than UNDER skips the loop.
                For i = ABOVE_W_element To UNDER_W_element
                    If i > ABOVE_W_element Then MyW.EQI(i, MyN) += EQwl
                    If i < UNDER_W_element Then MyW.EQJ(i, MyN) += EQwl
                Next
            Else
                ' Same distribution, but into the separate EQIw/EQJw arrays used when the caller
                ' requests the hydrodynamic accumulation.
                For i = ABOVE_W_element To UNDER_W_element
                    If i > ABOVE_W_element Then MyW.EQIw(i, MyN) += EQwl
                    If i < UNDER_W_element Then MyW.EQJw(i, MyN) += EQwl
                Next
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns the wall weight per unit length of wall, computed as the weight of one repeating
    ''' section divided by its spacing S. All four material arrays are indexed before the wall type
    ''' is checked, so each material index must be valid even when that material is not used.
    ''' </summary>
    Public Function Calculate_WallLinearWeight(ByRef MyW As Wall, ByRef MyI As ProjectInformation,
                                               ByRef MSTL() As StructuralMaterial,
                                               ByRef MCONC() As StructuralMaterial,
                                               ByRef MREB() As StructuralMaterial,
                                               ByRef MTIMB() As StructuralMaterial) As Double
        Dim MO As Double
        Dim WALL_GammaConcrete As Double = MCONC(MyW.ConcMatIndex).g
        Dim WALL_GammaSteel As Double = MSTL(MyW.SteelMatIndex).g
        Dim WALL_GammaRebars As Double = MREB(MyW.ConcSteelIndex).g
        Dim WALL_GammaTimber As Double = MTIMB(MyW.TimberMatIndex).g
        ' Section areas are divided by ConvLD squared; for example ConvLD=100 gives
        ' UNITarea=10000.
        Dim UNITarea As Double = (MyI.ConvLD) ^ 2
        Dim Amod As Double

        ' Wall types not listed here (for example 6 or 7) leave Amod at 0, so the function returns
        ' 0 weight.
        Select Case MyW.WallType
            Case 0 'SOLDIER PILES WALL
                Select Case MyW.WallTypeClassIndex
                    Case 33 'ROUND MEMBER
                        ' Timber members use W directly, without the UNITarea conversion that the
                        ' steel and concrete branches apply.
                        Amod = PI * (MyW.W ^ 2) / 4 * WALL_GammaTimber
                    Case 42 'SQUARED MEMBER
                        Amod = (MyW.W ^ 2) * WALL_GammaTimber
                    Case Else

                        ' With neither reinforcement nor plain concrete selected, only the steel
                        ' beam area carries weight.
                        If MyW.UseReinforcement = False And MyW.UsePlainConcrete = False Then
                            Amod = MyW.Beam.A * WALL_GammaSteel / UNITarea
                        Else

                            If MyW.UsePlainConcrete = True Then
                                Amod = MyW.Diaphragm(0).A * WALL_GammaConcrete / UNITarea
                            Else
                                ' Reinforced section: the top rebar area N*Ast is removed from the
                                ' concrete and weighed as rebar. For example A=0.5, N=4 and
                                ' Ast=0.001 give 0.496 of concrete and 0.004 of rebar.
                                Amod = ((MyW.Diaphragm(0).A - (MyW.Diaphragm(0).RStop(0).N * MyW.Diaphragm(0).RStop(0).R.Ast)) * WALL_GammaConcrete +
                                    (MyW.Diaphragm(0).RStop(0).N * MyW.Diaphragm(0).RStop(0).R.Ast) * WALL_GammaRebars) / UNITarea
                            End If

                        End If
                End Select
            Case 1 'VERTICAL SHEET PILES WALL

                ' Multiplying by S here and dividing by S at the end leaves Sheet.A*gamma/UNITarea
                ' per unit length.
                Amod = MyW.Sheet.A * WALL_GammaSteel * MyW.S / UNITarea
            Case 2 ' CAST-IN-PLACE WALL

                ' Cast-in-place walls first find the concrete area of one pile unit, Asecant, then
                ' split it into concrete and steel as the other types do.
                Dim Asecant, emD As Double
                Dim emN As Integer
                ' With several empty piles, their diameter defaults to the pile diameter W unless
                ' a different empty-pile size is set. W, S and the empty size are all scaled by
                ' ConvLD before SecantWall_Area is called.
                If MyW.Secant_MultipleEmptyPiles = True Then
                    emD = MyW.W * MyI.ConvLD    'bundle diameter
                    If MyW.Secant_EmptyPile_Different = True Then
                        emD = MyW.Secant_EmptyPile_Size * MyI.ConvLD  'different empty/removed pile size
                    End If
                    emN = MyW.Secant_NemptyPiles
                    Asecant = SecantWall_Area(MyW.W * MyI.ConvLD, emD, MyW.S * MyI.ConvLD, emN)
                Else
                    If MyW.Secant_EmptyPile_Different = True Then
                        emD = MyW.Secant_EmptyPile_Size * MyI.ConvLD  'different empty/removed pile size
                        emN = 1
                        Asecant = SecantWall_Area(MyW.W * MyI.ConvLD, emD, MyW.S * MyI.ConvLD, emN)
                    Else
                        ' Without empty-pile data, the area comes from Area_InteresectingCircles
                        ' with Diaphragm(0).H and half the converted spacing, doubled.
                        Asecant = Area_InteresectingCircles(MyW.Diaphragm(0).H, 0.5 * MyW.S * MyI.ConvLD) * 2

                    End If
                End If
                If MyW.UseReinforcement = False And MyW.UsePlainConcrete = False Then
                    ' Embedded beam: the beam area is removed from the concrete and weighed with
                    ' the steel unit weight instead.
                    Amod = ((Asecant - MyW.Beam.A) * WALL_GammaConcrete + MyW.Beam.A * WALL_GammaSteel) / UNITarea
                Else
                    If MyW.UsePlainConcrete = True Then
                        Amod = Asecant * WALL_GammaConcrete / UNITarea
                    Else
                        Amod = ((Asecant - (MyW.Diaphragm(0).RStop(0).N * MyW.Diaphragm(0).RStop(0).R.Ast)) * WALL_GammaConcrete +
                            (MyW.Diaphragm(0).RStop(0).N * MyW.Diaphragm(0).RStop(0).R.Ast) * WALL_GammaRebars) / UNITarea
                    End If

                End If
            Case 3 'DIAPHRAGM WALL
                If MyW.UseReinforcement = False And MyW.UsePlainConcrete = False Then
                    Amod = MyW.Beam.A * WALL_GammaSteel / UNITarea
                Else

                    If MyW.UsePlainConcrete = True Then
                        Amod = MyW.Diaphragm(0).A * WALL_GammaConcrete / UNITarea
                    Else
                        Amod = ((MyW.Diaphragm(0).A - (MyW.Diaphragm(0).RStop(0).N * MyW.Diaphragm(0).RStop(0).R.Ast)) * WALL_GammaConcrete +
                            (MyW.Diaphragm(0).RStop(0).N * MyW.Diaphragm(0).RStop(0).R.Ast) * WALL_GammaRebars) / UNITarea
                    End If

                End If
            Case 4 'DBM DIAPHRAGM 
                ' DBM diaphragm: both the top and the bottom rebar groups are removed from the
                ' concrete area and weighed as rebar. This branch does not check the reinforcement
                ' or plain-concrete flags.
                Amod = ((MyW.Diaphragm(0).A - (MyW.Diaphragm(0).RStop(0).N * MyW.Diaphragm(0).RStop(0).R.Ast) -
                (MyW.Diaphragm(0).RSbot(0).N * MyW.Diaphragm(0).RSbot(0).R.Ast)) * WALL_GammaConcrete +
                ((MyW.Diaphragm(0).RStop(0).N * MyW.Diaphragm(0).RStop(0).R.Ast) +
                (MyW.Diaphragm(0).RSbot(0).N * MyW.Diaphragm(0).RSbot(0).R.Ast)) * WALL_GammaRebars) / UNITarea
            Case 5 ' hbm+DIAPHRAGM(C+c wall: H material + diaphragm)
                ' The steel term multiplies Beam.A by RStop(0).N, while the concrete area is
                ' reduced by a single Beam.A.
                Amod = ((MyW.Diaphragm(0).A - MyW.Beam.A) * WALL_GammaConcrete +
                        MyW.Diaphragm(0).RStop(0).N * MyW.Beam.A * WALL_GammaSteel) / UNITarea
            Case 8 ' COMBINED SHEET PILE WALL
                Amod = MyW.CombinedSheet.A * WALL_GammaSteel * MyW.S / UNITarea
            Case 9 ' BOX SHEET PILE WALL
                Amod = MyW.MyBoxSheet.SheetEquivalent.A * WALL_GammaSteel * MyW.S / UNITarea
            Case 10 'FABRIC BAG WALL
                ' After the final division by S this reduces to W times the timber unit weight,
                ' with no area conversion.
                Amod = MyW.W * MyW.S * WALL_GammaTimber
            Case 11 'CANTILEVER SHEET PILES
                ' Same as the vertical sheet pile case, with the result further divided by 10.
                Amod = MyW.Sheet.A * WALL_GammaSteel * MyW.S / UNITarea / 10

        End Select
        ' S is a Double divisor, so S=0 gives infinity or NaN rather than an exception.
        MO = Amod / MyW.S

        Return MO
    End Function

    ''' <summary>
    ''' Returns True only when springs are used, the boring has at least one layer whose soil has
    ''' SoilType 1, and at least one stage has seismic analysis on, a non-rigid wall and EQ_Method 4
    ''' or 6.
    ''' </summary>
    Public Function SeismicParatieDoNotUse(ByRef DS As DesignSection, ByRef MyB As Boring, ByRef SL As List(Of Soil)) As Boolean
        Dim FullSeismic, HasDynamicIncrement As Boolean
        Dim i As Integer
        FullSeismic = False
        HasDynamicIncrement = False
        'RETURN IF THERE IS NO SEISMIC ACCELERATION 
        If DS.UseSprings = False Then Return FullSeismic
        'CHECK DOES THE DESIGN SECTION CONTAIN A LAYER OF COHESIVE SOIL?
        For i = 1 To MyB.Nlayers
            ' Layers are read from index 1 to Nlayers inclusive, and each one maps through
            ' LayerIndx into the soil list.
            If SL(MyB.MyLayers(i).LayerIndx).SoilType = 1 Then
                HasDynamicIncrement = True
                Exit For
            End If
        Next i
        If HasDynamicIncrement = False Then Return FullSeismic
        'CHECK IF MONONOBE OKABE AND EN8 SEISMIC INCREMENT APPLY AT ANY STAGE???
        For i = 0 To DS.GetNumberOfStages
            If DS.Staging(0).S(i).EQ_Use = True Then       'The Design Section seismic analysis is active for this ST
                If DS.Staging(0).S(i).EQ_WallIsRigid = False Then 'THE WALL IS NOT RIGIT: FULL SEISMIC EFFECTS APPLIES!
                    If (DS.Staging(0).S(i).EQ_Method = 4 Or DS.Staging(0).S(i).EQ_Method = 6) Then FullSeismic = True
                    'Full seismic effects apply when earth pressure increments are applied to force equiulibrium
                End If
            End If
        Next
        Return FullSeismic
    End Function

#End Region

#Region "MONONBE-OKABE"

    ''' <summary>
    ''' Builds the echo line, then computes the active coefficient through Mononobe_Kae. EQisVALID
    ''' comes back through Mononobe_Kae's ByRef argument, or is forced False by the Catch.
    ''' </summary>
    Public Function Return_KaEQ(ByVal FR As Double, ByRef FRisRAD As Boolean, ByRef KxPerm As Double, ByRef GT As Double, ByRef GD As Double, ByRef GW As Double, ByVal UseWallFrictionB As Boolean, ByRef ax As Double, ByRef ay As Double, ByRef MyI As ProjectInformation, ByRef IsSubmerged As Boolean, ByRef MyPermeabilityCheck As Integer, ByVal BetaWall As Double, ByRef AlphaSurface As Double, ByRef EQisVALID As Boolean, ByRef echo As String, ByRef tempSpace As String, ByRef OptRecordXML As Boolean, ByRef MyXML As MyXML_Result, ByRef Winst As WallInstance) As Double


        Dim EQisPERVIOUS As Boolean
        ' FR is passed ByVal, so converting it to radians does not change the caller's value.
        If FRisRAD = False Then FR = FR * PI / 180

        ' -1 selects the automatic permeability check, 1 forces pervious and 0 forces impervious.
        ' Any other value leaves EQisPERVIOUS at its default False, so the layer is treated as
        ' impervious.
        Select Case MyPermeabilityCheck
            Case -1 'automatic (deep-link standard)
                EQisPERVIOUS = SoilIsDynamicallyPerviousEC8(KxPerm, MyI)  'seismic threshold comparaison 
            Case 1
                EQisPERVIOUS = True
            Case 0
                EQisPERVIOUS = False
        End Select


        'FIND WALL FRICTION ANGLE
        Dim DeltaW_RAD As Double = 0
        ' Wall friction stays 0 unless requested; the active wall friction angle is then derived
        ' from the wall instance and the radian friction angle.
        If UseWallFrictionB = True Then DeltaW_RAD = Return_ActiveWallFrictionDeltaRAD(Winst, FR)
        'DEFINE THE ECHO
        echo = echo & tempSpace
        If EQisPERVIOUS = True Then
            echo = echo & "*Layer treated as pervious. "
        Else
            echo = echo & "*Layer treated as impervious. "
        End If

        ' Friction is always echoed in degrees. AlphaSurface is converted as if it is already in
        ' radians.
        echo = echo & "Ka Mononobe-Okabe: Friction = " & Math.Round(FR * 180 / PI, 5) & "deg, "
        'SURFACE ANGLE
        echo = echo & " Alpha surface: " & Math.Round(AlphaSurface * 180 / PI, 5) & "deg, "
        'SEISMIC FORCES
        echo = echo & " Ax= " & Math.Round(ax, 5) & "g, Az= " & Math.Round(ay, 5) & " g. "

        'WATER
        If IsSubmerged = True Then
            echo = echo & ", assumed submerged (below water)"
        Else
            echo = echo & ", assumed dry (above water)"
        End If


        'CALCULATE
        Dim KaEQ As Double
        Try
            ' The two True arguments are passed as fixed flags; the validity flag and the XML
            ' recorder are handed on by reference.
            KaEQ = Mononobe_Kae(ax, ay, EQisPERVIOUS, IsSubmerged, GT, GD, GW, BetaWall, FR, DeltaW_RAD, AlphaSurface, True, True, EQisVALID, OptRecordXML, MyXML)
        Catch ex As Exception
            EQisVALID = False
            ' On an exception the coefficient falls back to 1 and is flagged invalid.
            KaEQ = 1
        End Try
        If EQisVALID = False Then
            echo = echo & " KaEQ= 1, WARNING: EQUATION IS NOT VALID" & vbNewLine
        Else 'IT IS VALID
            echo = echo & " KaEQ = " & Math.Round(KaEQ, 4) & vbNewLine
        End If


        Return KaEQ
    End Function

#End Region

#Region "KP- BY OTHER AUTHORS"

    ''' <summary>
    ''' Passive counterpart of Return_KaEQ, choosing between the Coulomb and the Lancellotta
    ''' formula. Both are called with IsRad and GetToHorizontal set to True, so angles must already
    ''' be in radians at that point.
    ''' </summary>
    Public Function Return_KpEQ(ByVal FR As Double, ByRef FRisRAD As Boolean, ByRef KxPerm As Double, ByRef GT As Double, ByRef GD As Double, ByRef GW As Double, ByVal UseWallFrictionB As Boolean, ByRef ax As Double, ByRef ay As Double, ByRef MyI As ProjectInformation, ByRef IsSubmerged As Boolean, ByRef MyPermeabilityCheck As Integer, ByVal BetaWall As Double, ByRef AlphaSurface As Double, ByRef EQisVALID As Boolean, ByRef UseLancellotaB As Boolean, ByRef echo As String, ByRef tempSpace As String, ByRef Winst As WallInstance) As Double


        Dim EQisPERVIOUS As Boolean
        If FRisRAD = False Then FR = FR * PI / 180

        ' Same permeability mapping as Return_KaEQ; here the result only feeds the echo and the
        ' Lancellotta call.
        Select Case MyPermeabilityCheck
            Case -1 'automatic (deep-link standard)
                EQisPERVIOUS = SoilIsDynamicallyPerviousEC8(KxPerm, MyI)  'seismic threshold comparaison 
            Case 1
                EQisPERVIOUS = True
            Case 0
                EQisPERVIOUS = False
        End Select


        'FIND WALL FRICTION ANGLE
        Dim DeltaW_RAD As Double = 0
        ' DFrictionType 1 takes DFRP as a percentage of FR, so DFRP=50 with FR=30 deg gives 15 deg
        ' in radians. Type 2 takes DFR in degrees.
        If UseWallFrictionB = True Then
            Select Case Winst.DFrictionType
                Case 0
                    DeltaW_RAD = 0
                Case 1
                    DeltaW_RAD = Winst.DFRP * FR / 100 'angle in [RAD]
                Case 2
                    DeltaW_RAD = Winst.DFR * PI / 180 'angle in [RAD]
            End Select
        End If
        'CALCULATE
        Dim KpEQ As Double
        Dim methodECHO As String
        Try
            If UseLancellotaB = False Then
                ' Coulomb_KpEQ receives the permeability mode and repeats the check itself,
                ' whereas Lancellota_KpEQ receives the flag already computed here.
                KpEQ = Coulomb_KpEQ(FR, AlphaSurface, BetaWall, DeltaW_RAD, True, True, ax, ay, IsSubmerged, MyPermeabilityCheck, KxPerm, GT, GD, GW, MyI, methodECHO)
            Else
                KpEQ = Lancellota_KpEQ(FR, AlphaSurface, DeltaW_RAD, True, True, ax, ay, IsSubmerged, MyPermeabilityCheck, KxPerm, GT, GD, GW, MyI, EQisPERVIOUS, methodECHO)
            End If
            ' Validity here means only that no exception occurred; a NaN result is handled inside
            ' the called function.
            EQisVALID = True
        Catch ex As Exception
            EQisVALID = False
            ' On an exception the returned coefficient is 0.
            KpEQ = 0
        End Try
        'DEFINE THE ECHO
        echo = echo & tempSpace
        If EQisPERVIOUS = True Then
            echo = echo & "*Layer treated as pervious. "
        Else
            echo = echo & "*Layer treated as impervious. "
        End If
        If UseLancellotaB = False Then
            echo = echo & "Kp Mononobe-Okabe: Friction = " & Math.Round(FR * 180 / PI, 5) & "deg, "
        Else
            echo = echo & "Kp Lancellotta: Friction = " & Math.Round(FR * 180 / PI, 5) & "deg, "
        End If


        'SURFACE ANGLE
        echo = echo & " Alpha surface: " & Math.Round(AlphaSurface * 180 / PI, 5) & "deg, "
        'SEISMIC FORCES
        echo = echo & " Ax= " & Math.Round(ax, 5) & "g, Az= " & Math.Round(ay, 5) & " g. "
        'WATER
        If IsSubmerged = True Then
            echo = echo & ", assumed submerged (below water)"
        Else
            echo = echo & ", assumed dry (above water)"
        End If

        If EQisVALID = False Then
            echo = echo & " KpEQ= 1, WARNING: EQUATION IS NOT VALID" & vbNewLine
        Else 'IT IS VALID
            ' methodECHO is set only by the NaN path of the called formula. In VB an unset string
            ' compares equal to "", so no extra space is added when no note was produced.
            If methodECHO <> "" Then methodECHO = " " & methodECHO
            echo = echo & " KpEQ = " & Math.Round(KpEQ, 4) & methodECHO & vbNewLine
        End If

        Return KpEQ
    End Function

    ''' <summary>
    ''' Coulomb passive coefficient with the seismic inclination Theta folded into the angles,
    ''' followed by a vertical-acceleration factor and an optional horizontal projection.
    ''' </summary>
    Public Function Coulomb_KpEQ(ByRef MyFR As Double, ByRef Asur As Double, ByRef Awall As Double, ByRef DFR As Double, ByRef IsRad As Boolean, ByRef GetToHorizontal As Boolean, ByRef Ax As Double, ByRef Ay As Double, ByRef IsSubmerged As Boolean,
                                 ByRef MyPermeabilityCheck As Integer, ByRef KxPerm As Double, ByRef GT As Double, ByRef GD As Double, ByRef GW As Double, ByVal MyI As ProjectInformation, ByRef tempECHO As String) As Double
        Dim KpEQ, Omega, Theta As Double
        Dim FR As Double = MyFR
        Dim Alpha As Double = Asur
        Dim Delta As Double = DFR
        Dim Theta_rad As Double
        Dim IsPervious As Boolean = True

        Select Case MyPermeabilityCheck
            Case -1 'automatic (deep-link standard)
                IsPervious = SoilIsDynamicallyPerviousEC8(KxPerm, MyI)  'seismic threshold comparaison 
            Case 1
                IsPervious = True
            Case 0
                IsPervious = False
        End Select

        'CALCULATE EQUIVALENT INCLINATION OF THE SOIL SURFACE - THETA_RAD
        Try
            ' Any failure computing Theta falls back to 0, which gives the static Coulomb form.
            Theta_rad = ReturnThetaEQ(IsSubmerged, IsPervious, Ax, Ay, GT, GD, GW)
        Catch ex As Exception
            Theta_rad = 0
        End Try
        ' Omega is computed here for radian input and recomputed below when the angles are in
        ' degrees.
        Omega = PI / 2 - Awall

        If IsRad = False Then
            Omega = PI / 2 - Awall * PI / 180
            FR *= PI / 180
            Alpha *= PI / 180
            Delta *= PI / 180
        End If

        ' The surface slope is clamped to the range -FR to +FR; for example FR=0.5 rad and
        ' Alpha=0.7 become 0.5.
        If Alpha < 0 Then
            Alpha = Math.Max(Alpha, -FR)
        Else
            Alpha = Math.Min(Alpha, FR)
        End If

        ' Wall friction is capped at the soil friction angle.
        Delta = Math.Min(Delta, FR)

        KpEQ = (Math.Cos(Omega + FR - Theta_rad) ^ 2) / ((Math.Cos(Omega) ^ 2) * (Math.Cos(Theta_rad) ^ 2) * Math.Cos(Delta - Omega + Theta_rad) *
                (1 - Math.Sqrt((Math.Sin(FR + Delta) * Math.Sin(FR + Alpha - Theta_rad)) / (Math.Cos(Delta - Omega + Theta_rad) * Math.Cos(Alpha - Omega)))) ^ 2)

        ' When the square root's argument turns negative or a term is otherwise undefined the
        ' result is NaN. It is replaced by 0.01 and a note is returned in tempECHO.
        If Double.IsNaN(KpEQ) Then
            KpEQ = 0.01
            tempECHO = "* Seismic acceleration or other parameters result in a non-numeric value. Coulomb Kp equation may not be applicable"
        End If
        'FINAL KPEQ
        If Not Ay = 0 Then
            ' The coefficient is scaled by (1 - Ay); for example Ay=0.1 reduces it by 10 percent.
            KpEQ = KpEQ * (1 - Ay)
        End If
        If GetToHorizontal = True Then
            ' With Omega = 0 the projection factor is cos(Delta).
            KpEQ = KpEQ * Math.Cos(-Omega + Delta)
        End If

        Return KpEQ
    End Function

    ''' <summary>
    ''' Lancellotta passive coefficient: an exponential term built from the friction, wall friction
    ''' and seismically tilted surface angles, times a closed-form ratio, then scaled for
    ''' acceleration and projected horizontally.
    ''' </summary>
    Public Function Lancellota_KpEQ(ByRef MyFR As Double, ByRef Asur As Double, ByRef DFR As Double, ByRef IsRad As Boolean, ByRef GetToHorizontal As Boolean, ByRef Ax As Double, ByRef Ay As Double, ByRef IsSubmerged As Boolean,
                                    ByRef MyPermeabilityCheck As Integer, ByRef KxPerm As Double, ByRef GT As Double, ByRef GD As Double, ByRef GW As Double, ByVal MyI As ProjectInformation, ByRef IsPervious As Boolean, ByRef tempECHO As String) As Double
        Dim KpEQ, Omega, Theta, Ep, h As Double
        Dim FR As Double = MyFR
        Dim Alpha As Double = Asur
        Dim Delta As Double = DFR

        Dim Theta_rad As Double
        'CALCULATE EQUIVALENT INCLINATION OF THE SOIL SURFACE - THETA_RAD
        Try
            ' Theta falls back to 0 on any failure; the pervious flag comes from the caller rather
            ' than from a fresh permeability check.
            Theta_rad = ReturnThetaEQ(IsSubmerged, IsPervious, Ax, Ay, GT, GD, GW)
        Catch ex As Exception
            Theta_rad = 0
        End Try

        If IsRad = False Then
            FR *= PI / 180
            Alpha *= PI / 180
            Delta *= PI / 180
        End If

        ' The same clamping as Coulomb_KpEQ keeps the arcsine arguments sin(Alpha - Theta)/sin(FR)
        ' near the valid range.
        If Alpha < 0 Then
            Alpha = Math.Max(Alpha, -FR)
        Else
            Alpha = Math.Min(Alpha, FR)
        End If

        Delta = Math.Min(Delta, FR)


        ' The exponent sums the two arcsine terms with Delta + (Alpha - Theta) + 2*Theta. The
        ' arcsine of a value above 1 gives NaN, which the next check catches.
        h = Math.Asin(Math.Sin(Delta) / Math.Sin(FR)) + Math.Asin(Math.Sin(Alpha - Theta_rad) / Math.Sin(FR)) + (Delta + (Alpha - Theta_rad) + 2 * Theta_rad)
        Ep = Math.Exp(h * Math.Tan(FR))
        If Double.IsNaN(Ep) Then
            ' An undefined exponential term is replaced by 1, leaving only the ratio part.
            Ep = 1
        End If

        KpEQ = (Math.Cos(Delta) * (Math.Cos(Delta) + Math.Sqrt((Math.Sin(FR)) ^ 2 - (Math.Sin(Delta)) ^ 2))) / (Math.Cos(Alpha - Theta_rad) - Math.Sqrt((Math.Sin(FR)) ^ 2 - (Math.Sin(Alpha - Theta_rad)) ^ 2)) * Ep

        If Double.IsNaN(KpEQ) Then
            KpEQ = 0.01
            tempECHO = "* Seismic acceleration or other parameters result in a non-numeric value. Lancellota Kp equation may not be applicable"
        End If
        'FINAL KPEQ- accounted for vertical acceleration 
        KpEQ = KpEQ * Math.Sqrt((1 - Ay) ^ 2 + Ax ^ 2) 'reduction factor
        KpEQ = KpEQ * Math.Cos(Alpha - Theta_rad)  'horizontal projection

        If GetToHorizontal = False Then
            ' Omega is not assigned in this function and stays 0, so this factor is 1/cos(Delta).
            KpEQ = KpEQ * (1 / Math.Cos(-Omega + Delta))
        End If
        Return KpEQ
    End Function

    ''' <summary>
    ''' Returns the seismic inclination angle in radians as atan(kh/(1-kv)). Below the water table
    ''' the ratio is scaled by the total or dry unit weight over the submerged weight, for the
    ''' impervious and pervious cases respectively.
    ''' </summary>
    Public Function ReturnThetaEQ(ByVal IsBelowWaterB As Boolean, ByRef IsPervious As Boolean, ByRef Kh As Double, ByRef Kv As Double, ByRef gammaTotal As Double, ByRef gammaDry As Double, ByRef gammaW As Double) As Double
        Dim MyRatio As Double
        If IsBelowWaterB = False Then
            ' Dry example: kh=0.2 and kv=0 give a ratio of 0.2 and about 0.197 rad (11.3 deg).
            ' kv=1 gives a Double infinity, and atan then returns pi/2.
            MyRatio = (Kh) / (1 - Kv)
        Else  'below water

            If IsPervious = False Then 'LAYER IS IMPERVIOUS    
                ' Impervious example: gammaTotal=20 and gammaW=10 double the ratio, so kh=0.2
                ' becomes 0.4 and Theta is about 0.381 rad.
                MyRatio = (gammaTotal) / (gammaTotal - gammaW) * ((Kh) / (1 - Kv))
            Else 'LAYER IS PERVIOUS
                ' Pervious layers use the dry unit weight instead, so gammaDry=16 with the same
                ' values gives 16/10*0.2=0.32.
                MyRatio = gammaDry / (gammaTotal - gammaW) * ((Kh) / (1 - Kv))
            End If
        End If
        Dim Theta_rad As Double = Math.Atan(MyRatio)
        Return Theta_rad
    End Function
#End Region

End Module
End Namespace
