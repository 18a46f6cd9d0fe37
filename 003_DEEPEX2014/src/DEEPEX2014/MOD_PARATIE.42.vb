' Builds the soil, wall and spring pieces of an analysis input from a design section, its stages
' and its borings. A merged boring gets extra layer breaks wherever soil zones change the soil at
' the wall or at the right-hand surface. Per-layer base moduli and zone soil changes then become
' stiffness-factor or change commands, stage by stage. Other routines save and restore arching
' pressures by elevation, find an effective axisymmetric wall thickness, write beam and
' base-spring text for an RT wall, and switch on limit-equilibrium analysis when needed.
' PAR_GenerateEbase must fill Ebase before stage 0 of PAR_GenerateStiffnessChangeForSoilZones, and
' CopyWallArchingToArray must run before PassArchingValsToWall.
Imports System.Drawing.Color
Imports System.Math
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports DEEPEX2014.MOD_Walls.Wall
Imports DEEPEX2014.MOD_WallTemplate
Imports DEEPEX2014.MOD_BoringClass

Imports DEEPEX2014.MOD_UnitConversions
Imports DEEPEX2014.MOD_StageClass
Imports DEEPEX2014.MOD_STRUTS
Imports DEEPEX2014.MOD_TIEBACKS
Imports DEEPEX2014.MOD_INTERSTRUTS
Imports DEEPEX2014.MOD_TENDONS
Imports DEEPEX2014.MODsoils
Imports DEEPEX2014.MOD_Arrays
Imports DEEPEX2014.MOD_RT_WALL
Imports DEEPEX2014.MOD_WallResults
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MOD_SoilZone
Imports GeometryLibNet

Imports DEEPEX2014.MOD_Math

Namespace DEEPEX2014
Partial Module MOD_PARATIE


    ''' <summary>
    ''' Returns a new boring; BBASE's layers are only read through copies. Layer 0 is skipped in
    ''' every loop here, so real layers start at index 1.
    ''' </summary>
    Public Function PAR_SynthesizeBoringForSoilZones(ByRef BBASE As Boring, ByRef MyW As WallInstance, ByRef ST As List(Of Stage), ByRef DS As DesignSection, ByRef SLS As List(Of Soil)) As Boring
        Dim B1 As New Boring
        Dim BREF As Boring = BBASE
        BREF.CopyTo(B1)

        'figure out all boring points

        'first loop through stages and insert boring layers at extreme soil zone locations
        For i = 0 To ST.Count - 1

            Dim B4 As New Boring
            Dim B5 As New Boring
            ' Each stage starts from fresh copies of the merged boring, so AdjustBoringForZones
            ' never edits B1 directly. The copies still hold breaks inserted for earlier stages.
            B1.CopyTo(B4)
            B1.CopyTo(B5)

            'adjust boring at extremes of each stage
            SoilZone.AdjustBoringForZones(B4, i, MyW.X, SLS, DS.SoilZones)
            ' Only the elevations of the zone-adjusted layers are carried into B1; their soil
            ' indices are not copied here.
            For j = 1 To B4.MyLayers.Count - 1
                B1.InsertLayerAtElevation(B4.MyLayers(j).EL)
            Next

            ' The right-hand location is always the first point of stage 0's right surface,
            ' whatever stage i is being adjusted.
            SoilZone.AdjustBoringForZones(B5, i, ST(0).SurfaceR(0).X, SLS, DS.SoilZones)
            For j = 1 To B5.MyLayers.Count - 1
                B1.InsertLayerAtElevation(B5.MyLayers(j).EL)
            Next

        Next


        'if left and right boring have same layers
        Dim B2 As New Boring
        Dim B3 As New Boring
        BREF.CopyTo(B2)
        BREF.CopyTo(B3)

        SoilZone.AdjustBoringForZones(B2, 0, MyW.X, SLS, DS.SoilZones)
        SoilZone.AdjustBoringForZones(B3, 0, ST(0).SurfaceR(0).X, SLS, DS.SoilZones)

        ' Soil indices, Ko and OCR are copied into B1 only when the stage-0 borings at the wall
        ' and at the right surface match layer for layer. Example: if both have EL 10 with soil 2
        ' and EL 5 with soil 3, a B1 layer at EL 10 holding soil 1 becomes soil 2 with that
        ' layer's Ko and OCR.
        If B2.MyLayers.Count = B3.MyLayers.Count Then
            Dim SAM As Boolean = True

            For j = 1 To B2.MyLayers.Count - 1
                ' Elevations are compared exactly, before the rounding step below, so a tiny
                ' difference counts as a mismatch.
                If Not B2.MyLayers(j).EL = B3.MyLayers(j).EL Then SAM = False : Exit For
                If Not B2.MyLayers(j).LayerIndx = B3.MyLayers(j).LayerIndx Then SAM = False : Exit For
            Next

            If SAM Then
                For j = 1 To B1.MyLayers.Count - 1
                    For k = 1 To B2.MyLayers.Count - 1
                        If B1.MyLayers(j).EL = B2.MyLayers(k).EL Then

                            If Not B1.MyLayers(j).LayerIndx = B2.MyLayers(k).LayerIndx Then
                                B1.MyLayers(j).LayerIndx = B2.MyLayers(k).LayerIndx
                                B1.MyLayers(j).Ko = B2.MyLayers(k).Ko
                                B1.MyLayers(j).OCR = B2.MyLayers(k).OCR
                            End If

                        End If
                    Next
                Next

            End If
        End If

        ' Rounds to 5 decimals, e.g. EL 12.3456789 becomes 12.34568.
        For j = 1 To B1.MyLayers.Count - 1
            B1.MyLayers(j).EL = Math.Round(B1.MyLayers(j).EL, 5)
            B1.MyLayers(j).Ko = Math.Round(B1.MyLayers(j).Ko, 5)
        Next


        Return B1

    End Function


    ''' <summary>
    ''' MyEU and MyED are indexed (layer, stage), with layers from 1 to the first upper bound. Each
    ''' change writes one STIFAC command with a modulus ratio: TYPE -1 for MyEU values, TYPE 1 for
    ''' MyED values. Commands are joined, each prefixed by tempSPACE.
    ''' </summary>
    Public Function PAR_GenerateStiffnessChangeForSoilZones(ByRef MyN As Integer, ByRef MyEU As Double(,),
                                                            ByRef MyED As Double(,),
                                                            ByRef rUR_U As Double(,),
                                                            ByRef rUR_D As Double(,),
                                                            ByRef tempSPACE As String,
                                                            ByRef LayerBaseDes As String,
                                                            ByRef MyB As Boring, ByRef Ebase() As Double) As String

        Dim msg As String = ""
        Dim MyUB As Integer = MyEU.GetUpperBound(0)

        'if first stage always set the starting state to the base modulus e.g. Ebase and Kzbase
        If MyN = 0 Then
            For j As Integer = 1 To MyUB

                If Not MyEU(j, MyN) = Ebase(j) Then

                    Dim DSCHANGEU As New SOIL_CHANGE
                    ' Stage 0 is measured against the base modulus, e.g. MyEU 30000 against Ebase
                    ' 20000 gives VAL 1.5.
                    DSCHANGEU.VAL = MyEU(j, MyN) / Ebase(j)
                    DSCHANGEU.TYPE = -1
                    msg += tempSPACE & PAR_CHANGEcommand_STIFAC(MyB, j, DSCHANGEU, LayerBaseDes)
                End If

                If Not MyED(j, MyN) = Ebase(j) Then
                    Dim DSCHANGEU As New SOIL_CHANGE
                    DSCHANGEU.VAL = MyED(j, MyN) / Ebase(j)
                    DSCHANGEU.TYPE = 1
                    msg += tempSPACE & PAR_CHANGEcommand_STIFAC(MyB, j, DSCHANGEU, LayerBaseDes)
                End If

            Next
        End If

        ' Stage 0 stops here; the loop below reads stage MyN - 1, which does not exist for stage
        ' 0.
        If MyN = 0 Then GoTo Has_DONE

        'currently does consider modulus changes due to soil zones
        For j = 1 To MyUB

            If Not MyEU(j, MyN) = MyEU(j, MyN - 1) Then
                Dim DSCHANGEU As New SOIL_CHANGE
                ' Later ratios are step to step, not against Ebase, e.g. 20000 then 10000 gives
                ' 0.5. A layer that stays the same across stages writes nothing.
                DSCHANGEU.VAL = MyEU(j, MyN) / MyEU(j, MyN - 1)
                DSCHANGEU.TYPE = -1
                msg += tempSPACE & PAR_CHANGEcommand_STIFAC(MyB, j, DSCHANGEU, LayerBaseDes)
            End If

            If Not MyED(j, MyN) = MyED(j, MyN - 1) Then
                Dim DSCHANGEU As New SOIL_CHANGE
                DSCHANGEU.VAL = MyED(j, MyN) / MyED(j, MyN - 1)
                DSCHANGEU.TYPE = 1
                msg += tempSPACE & PAR_CHANGEcommand_STIFAC(MyB, j, DSCHANGEU, LayerBaseDes)
            End If
        Next

Has_DONE:

        Return msg


    End Function


    ''' <summary>
    ''' GetNumberOfStages is used as the last stage index, so AI and AJ hold stages 0 to NstageHas
    ''' inclusive. The wall's arching arrays must reach that bound too.
    ''' </summary>
    Public Sub CopyWallArchingToArray(ByRef MyW As WallResults, ByRef AI As Double(,), ByRef AJ As Double(,), ByRef EL As Double(), ByRef DS As DesignSection)

        Dim NstageHas As Integer = DS.GetNumberOfStages()
        Dim Nint As Integer = MyW.RES.EL.GetUpperBound(0)
        ReDim AI(Nint, NstageHas), AJ(Nint, NstageHas), EL(Nint)

        ' The elevations are saved so PassArchingValsToWall can match rows by elevation, even if
        ' the wall's elevation list later differs.
        For j = 0 To Nint : EL(j) = MyW.RES.EL(j) : Next

        For i = 0 To NstageHas
            For j = 0 To Nint
                AI(j, i) = MyW.ArchPressI(j, i)
                AJ(j, i) = MyW.ArchPressJ(j, i)
            Next
        Next


    End Sub

    ''' <summary>
    ''' Only stage MyN is written back. Each wall row takes the saved row at the index Find_iAtEL
    ''' returns for that row's elevation.
    ''' </summary>
    Public Sub PassArchingValsToWall(ByRef MyW As WallResults, ByRef AI As Double(,), ByRef AJ As Double(,), ByRef EL As Double(), ByRef MyN As Integer)

        Dim Nint As Integer = MyW.RES.EL.GetUpperBound(0)
        Dim INDEX As Integer
        For j = 0 To Nint
            INDEX = Find_iAtEL(EL, MyW.RES.EL(j))
            MyW.ArchPressI(j, MyN) = AI(INDEX, MyN)
            MyW.ArchPressJ(j, MyN) = AJ(INDEX, MyN)
        Next


    End Sub

    ''' <summary>
    ''' Takes the highest of the start value, the last point of each stage's left surface and the
    ''' first point of each right surface. Example: start 0 with surfaces at 10 and 12 gives 12. Any
    ''' exception is swallowed, and the maximum found so far is returned.
    ''' </summary>
    Public Function PAR_GetTopSurfaceEL(ByRef ST As List(Of Stage), ByRef MyInitialVal As Double) As Double
        Dim MyN, Ibot As Integer

        Dim ELmax As Double = MyInitialVal

        Try

            For MyN = 0 To ST.Count - 1


                Ibot = ST(MyN).SurfaceL.GetUpperBound(0)
                ELmax = Max(ELmax, ST(MyN).SurfaceL(Ibot).Y)
                ELmax = Max(ELmax, ST(MyN).SurfaceR(0).Y)

            Next

        Catch ex As Exception

        End Try

        Return ELmax

    End Function


    Public Function PAR_GenSoilChangesZoneCommandsForWall(ByRef MyB As Boring, ByRef DS As DesignSection, ByRef Windex As Integer, ByRef SL As List(Of Soil)) As List(Of SoilZoneChangeCommand)

        Dim RES As New List(Of SoilZoneChangeCommand)

        ' Both X positions come from stage 0 of wall Windex. For each zone the left-side commands
        ' (side -1) go in before the right-side ones (side 1).
        Dim X1 As Double = DS.Staging(Windex).S(0).GetSurfaceELleftX
        Dim X2 As Double = DS.Staging(Windex).S(0).SurfaceR(0).X

        Dim NstageHas As Integer = DS.GetNumberOfStages

        For Each s As SoilZone In DS.SoilZones

            'check if zone intersects the left or right wall location

            'find modulus change at left wall location
            Dim left As List(Of SoilZoneChangeCommand) = PAR_GenSoilChangeZoneCommands(MyB, s, X1, SL, NstageHas, DS.ProjectInfo.Bottom, -1)
            'find modulus change at right wall location
            Dim right As List(Of SoilZoneChangeCommand) = PAR_GenSoilChangeZoneCommands(MyB, s, X2, SL, NstageHas, DS.ProjectInfo.Bottom, 1)

            RES.AddRange(left)
            RES.AddRange(right)


        Next

        Return RES

    End Function

    'deals with only one wall condition
    Public Function PAR_GenSoilChangeZoneCommands(ByRef MyB As Boring, ByRef s As SoilZone, ByRef x As Double, ByRef SL As List(Of Soil), ByRef nST As Integer, ByRef botMODEL As Double, ByRef MySide As Integer) As List(Of SoilZoneChangeCommand)

        ' For each layer, the zone is tested at the layer's mid-depth. The midpoint runs to the
        ' next layer's top, or to the model bottom for the last layer.
        Dim RES As New List(Of SoilZoneChangeCommand)

        Dim BB As Integer = MyB.MyLayers.Count - 1

        For j = 1 To BB
            Dim MyY As Double
            If j = BB Then
                'bottom case
                MyY = 0.5 * (MyB.EL(j) + botMODEL)

            Else
                ' Example: a layer at EL 10 over one at EL 4 is tested at 7. A bottom layer at -5
                ' with botMODEL -20 is tested at -12.5.
                MyY = 0.5 * (MyB.EL(j) + MyB.EL(j + 1))

            End If

            ' Walks stages 0 to nST inclusive. A command is written only in stages where the zone
            ' is active and its soil differs from the last soil applied, so a repeated soil writes
            ' one command. An inactive stage does not reset LastSoil.
            If s.PointIsWithin(x, MyY) Then
                Dim LastSoil As Integer = MyB.MyLayers(j).LayerIndx
                Dim BaseSoil As Integer = LastSoil
                For k = 0 To nST
                    If s.GetActiveState(k) Then
                        Dim MyZ As Double = 1.0F
                        Dim zoneSoilPointIndex As Integer = s.GetSoilIndexAtStage(k, MyZ)
                        If Not zoneSoilPointIndex = LastSoil Then
                            Dim CHANGECOMMAND As New SoilZoneChangeCommand
                            CHANGECOMMAND.side = MySide
                            ' The zone name must convert to an integer, otherwise CType throws.
                            CHANGECOMMAND.zoneRef = CType(s.Name, Integer)
                            ' eMult is always taken against the layer's original soil, not the
                            ' previous zone soil. Example: base E 20000 and zone soil E 40000 give
                            ' 2 in every stage where that soil appears.
                            CHANGECOMMAND.eMult = SL(zoneSoilPointIndex).E / SL(BaseSoil).E
                            CHANGECOMMAND.Kz = SL(zoneSoilPointIndex).Kz
                            CHANGECOMMAND.soilIndex = zoneSoilPointIndex
                            Dim MyEval As Double = SL(zoneSoilPointIndex).E
                            CHANGECOMMAND.Eval = MyEval

                            LastSoil = zoneSoilPointIndex
                            'Record this change
                            RES.Add(CHANGECOMMAND)

                        End If
                    End If
                Next
            End If

        Next
        Return RES
    End Function

    Public Sub PAR_GenerateEbase(ByRef MyB As Boring, ByRef SL As List(Of Soil), ByRef Ebase As Double(), ByRef KzBase As Double())

        ' Arrays are sized to Nlayers with index 0 left at zero, matching the 1-based layer loops
        ' elsewhere.
        ReDim Ebase(MyB.Nlayers()), KzBase(MyB.Nlayers())

        'if first stage always set the starting state to the base modulus e.g. Ebase and Kzbase
        For j As Integer = 1 To MyB.Nlayers()
            Ebase(j) = SL(MyB.MyLayers(j).LayerIndx).E
            KzBase(j) = SL(MyB.MyLayers(j).LayerIndx).Kz
        Next

    End Sub

    Public Function AdjustPoissonRatioAxisym() As Double


    End Function

    'determine if we have any effective wall element for axysim wall elements
    'this code is very similar to the code in PAR_WALL_ELEMENT_DATA
    Public Function WallTypeNotApplicableForAxisym(ByRef W As Wall, ByRef tempECHO As String, ByRef Winst As WallInstance, ByRef MyI As ProjectInformation) As Boolean

        ' Passing True includes installation tolerance, so a thin wall can drop to zero or below
        ' and be flagged. tempECHO is filled as a side effect, and the modulus is dropped.
        WallTypeNotApplicableForAxisym = False

        Dim EmatAx, ThickAx As Double

        ThickAx = ReturnEffectiveWallAxisymThick(W, EmatAx, True, Winst.L, tempECHO, Winst, MyI)

        If ThickAx <= 0 Then WallTypeNotApplicableForAxisym = True


    End Function


    ''' <summary>
    ''' Sets EmatAx and replaces tempECHO with an explanation for each known wall type. Unlisted
    ''' types leave the thickness at 0 and EmatAx untouched; the custom type also leaves EmatAx as
    ''' passed in. Sheet, diaphragm and corrugated thicknesses are scaled by ConvDX; secant,
    ''' tangent, SPTC and custom use the stored value.
    ''' </summary>
    Public Function ReturnEffectiveWallAxisymThick(ByRef W As Wall, ByRef EmatAx As Double, OptIncludeTolerance As Boolean,
                                                 ByRef L As Double,
                                                 ByRef tempECHO As String, ByRef Winst As WallInstance, ByRef MyI As ProjectInformation) As Double


        Dim SHEET As Boolean

        Dim ThickAx As Double

        'this code is very similar to the code in PAR_WALL_ELEMENT_DATA
        Select Case W.WallType

            Case 1 'sheet pile

                SHEET = True

                ThickAx = Min(W.Sheet.Tf, W.Sheet.Tw) * MyI.ConvDX

                EmatAx = W.Esteel

                tempECHO = "* Sheet pile min of web and flange thickness used =  " & ThickAx & MyI.UnitL

            Case 2 'secant pile

                ' Requiring 2W > S keeps 0.5*S/diam below 1, so Acos is defined. Example: diam 1.0
                ' and S 0.8 give ALPHA = acos(0.4), about 66.42 deg, and THICK = 1.0 x sin(ALPHA),
                ' about 0.9165.
                If (W.W * 2) > W.S Then

                    SHEET = True

                    Dim diam As Double = W.W
                    Dim ALPHA As Double = Math.Acos(0.5 * W.S / diam)
                    Dim THICK As Double = 0.5 * diam * Math.Sin(ALPHA) * 2

                    ThickAx = THICK

                    tempECHO = "* Secant pile wall piles intersect " &
                        "Tbase=diam x sin(intersection angle) = " & Math.Round(diam, 3) & " x sin(" & Math.Round(ALPHA * 180.0F / Math.PI, 3) & " deg) = " & Math.Round(ThickAx, 5) & MyI.UnitL

                Else
                    tempECHO = "* Secant pile wall piles DO NOT intersect"
                End If

                EmatAx = W.Econc


            Case 3 'tangent pile

                If W.W > W.S Then

                    SHEET = True

                    Dim diam As Double = W.W
                    ' W > S keeps the root real. Example: diam 1.0 and S 0.6 give 0.8. Otherwise
                    ' the thickness stays 0 and tempECHO is left unchanged.
                    Dim THICK As Double = Math.Sqrt(diam ^ 2 - W.S ^ 2)
                    ThickAx = THICK
                    tempECHO = "* Tangent pile wall piles intersect " &
                        "Tbase= (Diam^2- Space^2)^0.5 = " & Math.Round(ThickAx, 5) & MyI.UnitL

                End If

                EmatAx = W.Econc

            Case 4 'diaphragm pile

                SHEET = True
                ThickAx = W.Diaphragm(0).H * MyI.ConvDX

                tempECHO = "* Diaphragm wall Tbase= thickness = " & Math.Round(ThickAx, 5) & MyI.UnitL

                EmatAx = W.Econc

            Case 5 'Soldier Pile Tremie Concrete

                SHEET = True
                ThickAx = W.W
                tempECHO = "* SPTC wall Tbase= thickness = " & Math.Round(ThickAx, 5) & MyI.UnitL

                EmatAx = W.Econc

            Case 6 ' CUSTOM

                SHEET = True
                ThickAx = W.UserBeams(0).t
                tempECHO = "* Custom wall Tbase= thickness of top wall segment= " & Math.Round(ThickAx, 5) & MyI.UnitL


            Case 12 ' CORRUGATED SHEET PILE

                SHEET = True
                ' Example: A = 10 at 60 percent effective gives 6 before the ConvDX/ConvLD
                ' scaling.
                ThickAx = W.CorrugatedSheet.A * W.CorrugatedSheet.PercentEffective / 100.0F * MyI.ConvDX / MyI.ConvLD

                EmatAx = W.CorrugatedSheet.E

                tempECHO = "*Corrugated sheet pile consider effective section  " & ThickAx & MyI.UnitL

            Case Else

        End Select

        ' The line break is added only when there is text, so the tolerance note below starts on
        ' its own line.
        If tempECHO <> "" Then tempECHO = tempECHO & vbCrLf

        ' The deduction is the larger of the percentage of length L and the converted minimum.
        ' Example: L 20 at 0.5 percent gives 0.1; with a smaller converted minimum, 0.1 is
        ' subtracted. Types 1 and 12 are exempt.
        If OptIncludeTolerance = True And Not W.WallType = 1 And Not W.WallType = 12 Then
            ' plates with specified thick do not have installation tolerances
            'add installation tolerance
            Dim TOLa As Double = (L * Winst.CIRC_TOL.TOL_PERCENT / 100.0F)
            TOLa = Max(TOLa, Winst.CIRC_TOL.TOL_MIN * MyI.ConvDX)

            tempECHO = tempECHO & "* Correct wall thickness for tolerances  max(" & Winst.CIRC_TOL.TOL_MIN & MyI.UnitD & "," &
                       " " & Math.Round(Winst.CIRC_TOL.TOL_PERCENT, 5) & "% x " & Math.Round(L, 3) & MyI.UnitL & vbCrLf

            ThickAx = ThickAx - TOLa
        End If

        Return ThickAx

    End Function

    ''' <summary>
    ''' Splits the RT wall into one beam per gap between its distinct point elevations. Each beam's
    ''' width is the mean horizontal extent sampled at its two ends. With fewer than two retained
    ''' elevations no beam is built and the result is Nothing.
    ''' </summary>
    Public Function PAR_GENERATE_RTWall(ByRef W As Wall, ByRef mat As String, Estandard As Double, ByVal Wname As String, MyU As Integer, ByRef RT As RT_Wall) As String

        'assumptions the real world elevations points are where the elevations changes on the wall have taken place
        'also assumed order based on sort

        Dim RES As String

        Dim k, j As Integer
        Dim ELmax, ELmin, AVGTHICK As Double

        Dim BAND As String
        Dim FACEbeam As String
        Dim TWbeam As String

        Dim STIFF As Double = 1.0F / 12.0F ^ 4

        Dim SECOND_LT As String

        SECOND_LT = ""

        If Not MyU < 2 Then

            STIFF = 1.0F / (100.0F * MOD_UnitConversions.UnitConvert(1).Dx / MOD_UnitConversions.UnitConvert(MyU - 1).Dx) ^ 4

        End If
        Dim BEAM_XRAY As String

        Dim B As Integer
        Dim RTmat As String

        Dim NPTS As Integer = RT.y.GetUpperBound(0)
        Dim tempARR() As Double
        Dim ELbot As Double
        Dim ELtop As Double

        Array_Copy(RT.y, tempARR, -1)
        Array_Sort(tempARR, True)

        ' The first point of RT.y, not the sorted minimum, is the cut-off: sorted elevations below
        ' it are removed before de-duplication.
        ELtop = RT.y(0)

        NPTS = tempARR.GetUpperBound(0)

        For B = NPTS To 0 Step -1


            If tempARR(B) < ELtop Then Array_RemoveItem(tempARR, B)


        Next

        Array_removeDuplicate(tempARR)
        NPTS = tempARR.GetUpperBound(0)

        Dim profile(NPTS) As Double

        Dim TWW As String = "00"
        Dim FW As String = "00"
        Dim x1, x2, x1b, x2b, profileB As Double
        Dim XLL_TOP_OK, XLL_Bot_OK As Boolean

        profileB = 0
        x1b = 0
        x2b = 0


        RTmat = mat

        For B = 0 To NPTS - 1

            ELbot = tempARR(B)
            ELtop = tempARR(B + 1)

            ' The extents are sampled 0.00001 below ELbot and 0.00001 above ELtop. The found flags
            ' are not used.
            XLL_TOP_OK = Find_RT_Xlimits_AtEL(RT, ELbot - 0.00001, x1, x2)
            XLL_Bot_OK = Find_RT_Xlimits_AtEL(RT, ELtop + 0.00001, x1b, x2b)

            ' Example: extents 2.0 wide and 3.0 wide give a beam width of 2.5.
            profileB = 0.5F * (x2 - x1 + (x2b - x1b))

            ' Beam names number the segments from 0, e.g. W1_RT0, W1_RT1.
            BEAM_XRAY = PAR_GEN_BEAM(Wname & "_RT" & B, Wname, ELtop, ELbot, RTmat, profileB, TWW, FW, False)


            SECOND_LT = SECOND_LT & BEAM_XRAY


        Next

        If Not SECOND_LT = "" Then

            RES = SECOND_LT

        End If

        Return RES

    End Function

    Public Function PAR_GEN_CELA_RTbaseROT(ByVal ename As String, ByVal wname As String, ByRef MyI As ProjectInformation, ByRef Zbase As Double) As String

        Dim RET As String = ""
        Dim ktran, krot As Double

        ' With ktran 100000 and krot 1.0E6 both fixed, c2 and a2 stay 1, tempK0 equals ktran, and
        ' the CELA line always carries those values.
        Dim e1 As Double = 1.0F
        Dim tempK As Double = 100000.0F
        tempK = 1000000.0F  'this value is now hard code at 1.0E6 which matches WALLAP and had better convergence properties
        krot = tempK
        ktran = 100000

        Dim c2, a2 As Double

        c2 = 1
        a2 = 1

        ' A zero stiffness zeroes its coefficient; if both are zero, a2 is put back to 1.
        If krot = 0 Then c2 = 0

        If ktran = 0 Then a2 = 0
        If ktran = 0 And krot = 0 Then a2 = 1
        'effective modulus of tieback depending on cone of soil effectively loaded

        Dim tempK0 As Double = ktran

        If Not a2 = 0.0F Or Round(Abs(a2), 3) < 1 Then
            tempK0 = ktran * Abs(a2)


        End If

        RET = "*Elastic spring for RT wall base: " & " name  wall z ktranslation krotation  cos1(angle out of plane) cos2(angle from horizontal)" & vbCrLf
        RET = RET & "* Kt.hor = " & ktran & " |cos(angle)|" & MyI.UnitF & "/" & MyI.UnitD & " = " & ktran & "* " & Math.Round(Abs(a2), 3) & "= " &
            Math.Round(tempK0, 5) & " " & MyI.UnitF & "/" & MyI.UnitL & "^2" & vbCrLf

        Dim TempSTR As String = ""

        RET = RET & "CELA " & ename & " " & wname & " " & Zbase & " " & tempK0 & " " & krot & " " & c2 & " " & a2 & TempSTR & vbCrLf


        Return RET

    End Function
    ''' <summary>
    ''' Acts only when springs are used and the conventional method is off; it can turn the
    ''' conventional method on but never off.
    ''' </summary>
    Public Sub PAR_EnableLEMiRequired(ByRef Ds As DesignSection)

        'if only using springs enable LEM calculations
        If Ds.UseSprings = True And Ds.UseConventional = False Then

            Dim LEMsection As Boolean = PAR_LimitEquilibriumAnalysisRequired(Ds)

            If LEMsection Then Ds.UseConventional = True

        End If

    End Sub


    ''' <summary>
    ''' Returns True at the first RT wall, 3D driving or resisting option, or arching setting found.
    ''' The wall and stage counts are used as inclusive last indices.
    ''' </summary>
    Public Function PAR_LimitEquilibriumAnalysisRequired(ByRef DS As DesignSection) As Boolean
        'used to determine if limit equilibrium analysis is required

        For MyN = 0 To DS.Staging.Count - 1
            If DS.Staging(MyN).MyWall.UseRT_Wall Then Return True
        Next


        For MyW As Integer = 0 To DS.GetNumberOfWalls

            For MyN = 0 To DS.GetNumberOfStages

                If DS.Staging(MyW).S(MyN).Drive_Use3D = True Or
               DS.Staging(MyW).S(MyN).RES_Use3D = True Then
                    Return True
                End If

                If DS.Staging(MyW).S(MyN).ArchingSettingsNL.ConsiderArching Then
                    Return True
                End If

            Next
        Next



        Return False

    End Function

End Module
End Namespace
