' Builds one table of structural resistance factors for pile materials per design code, then picks
' the governing allowable stress for a given pile. SetStandard fills a list with one
' PileResistanceSTR each for IBC 2015, AASHTO LRFD and NYC 2014, in that order, so each list index
' equals that object's MyID. Each code setter clears PILESTR and appends PileSTR_FactorCase rows.
' A row holds filters (load type, install types, materials, diameter limits, casing rule) plus a
' factor alpha_MAT and an optional stress cap. At design time ReturnDesignFy_Material or
' ReturnDesignAlpha walks one code's PILESTR, keeps the rows IsApplicable accepts, and takes the
' smallest value from Return_Fy.
Imports DEEPEX2014.MOD_PILE_DEEPFND
Imports DEEPEX2014.MODprojectInfo
Namespace DEEPEX2014
Public Module MOD_PileStrFactors
    ''' <summary>
    ''' Shared store for the code tables; it stays empty until a caller passes it to
    ''' SetUpPILEstrCodes.
    ''' </summary>
    Public PileSTRCodes As New List(Of PileResistanceSTR)
    ''' <summary>
    ''' Rebuilds P with the three standard code tables. MyU is handed down to each factor case's
    ''' constructor, but every built-in case then sets its own UnitSystem to 1.
    ''' </summary>
    Public Sub SetUpPILEstrCodes(ByRef P As List(Of PileResistanceSTR), ByRef MyU As Integer)
        ' A scratch object used only to reach SetStandard; it is not itself added to P.
        Dim MyPileR As New PileResistanceSTR
        MyPileR.SetStandard(P, MyU)

    End Sub

    ''' <summary>
    ''' One design code's table. Decribe is the display name, MyID matches one of the ID_ constants,
    ''' and PILESTR holds the rows that the two Return functions filter and combine.
    ''' </summary>
    Public Class PileResistanceSTR
        Public Decribe As String
        Public UnitSystem As Integer
        Public MyID As Integer
        Public PILESTR As New List(Of PileSTR_FactorCase)
        ''' <summary>
        ''' None of the setters in this class adds to this list.
        ''' </summary>
        Public EQ_REQ As New List(Of SeismicMinPercentages_RC)
        ''' <summary>
        ''' These IDs equal the position of each code in the list built by SetStandard (IBC, then
        ''' AASHTO, then NYC), so a stored ID can serve as an index into that list.
        ''' </summary>
        Public Const ID_IBC_2015 As Integer = 0
        Public Const ID_AASHTO_LRFD_6 As Integer = 1
        Public Const ID_NYC_2014 As Integer = 2
        ' Material keys of the factor cases (MaterialType): 1 steel core inside the pile (interior),
        ' 2 external steel pipe/tube/casing, 3 non-prestressed reinforcement (rebar).
        Public Const Steel_Csection_Interior As Integer = 1
        Public Const Steel_Csection_ExtNONconnected As Integer = 2
        Public Const reinforcement As Integer = 3
        ''' <summary>
        ''' P is cleared first, so a second call still leaves exactly three entries rather than six.
        ''' Each code gets a fresh object because each setter clears and refills the PILESTR of the
        ''' object it runs on; reusing one object would keep only the last code's rows. The add
        ''' order must stay IBC, AASHTO, NYC to keep each list index equal to MyID.
        ''' </summary>
        Public Sub SetStandard(ByRef P As List(Of PileResistanceSTR), ByRef MyU As Integer)

            P.Clear()
            Dim MyNew As New PileResistanceSTR
            MyNew.Set_IBC_2015_Building_Code(MyU)
            P.Add(MyNew)
            MyNew = New PileResistanceSTR
            MyNew.Set_AASHTO_LRFD6(MyU)
            P.Add(MyNew)
            MyNew = New PileResistanceSTR
            MyNew.Set_NYC_20014_Building_Code(MyU)
            P.Add(MyNew)
        End Sub

        ''' <summary>
        ''' Resets this object to the NYC 2014 table. It clears earlier rows, then appends
        ''' compression concrete, compression rebar, compression steel, tension rebar and tension
        ''' steel rows. Row order does not change any result, because both Return functions take the
        ''' minimum over every applicable row.
        ''' </summary>
        Public Sub Set_NYC_20014_Building_Code(ByRef MyU As Integer)
            Decribe = "NYC Building Code 2014"
            PILESTR.Clear()
            MyID = 2
            Set_NYC_2014_CastInPlace(MyU)
            Set_NYC_2014_NonPrestressedReinf(MyU)
            Set_NYC_2014_StructuralSteel(MyU)
            Set_NYC_2014_NonPrestressedReinf_Tension(MyU)
            Set_NYC_2014_StructuralSteel_Tension(MyU)
        End Sub
        ''' <summary>
        ''' Concrete and grout rows in compression. The first two form a pair split on diameter: the
        ''' first passes when the diameter is at most 16, the second only when it exceeds 16. In
        ''' unit system 1, a 16 diameter with a casing gets alpha 0.4 and a 16.5 diameter gets 0.33.
        ''' </summary>
        Private Sub Set_NYC_2014_CastInPlace(ByRef MyU As Integer)
            'Cast-in-place with a permanent casing in accordance with Section 1810.5.2.

            Dim MyPILESTR As New PileSTR_FactorCase(MyU)
            MyPILESTR.Describe = "Cast-in-place with a permanent casing in accordance with Section 1810.5.2"
            ' This overrides the MyU the constructor stored. The diameter limits below are read in
            ' unit system 1, and IsApplicable rescales the project diameter into that system
            ' before comparing.
            MyPILESTR.UnitSystem = 1
            MyPILESTR.LoadingType = PileSTR_FactorCase.LoadType_Comp
            MyPILESTR.MaterialType.Add(9)

            MyPILESTR.HasMaxFy = False
            MyPILESTR.alpha_MAT = 0.4
            MyPILESTR.HasMinFy = False
            MyPILESTR.alpha_fpc = 0
            ' With Casing_Required in the list, IsApplicable accepts this row only when the caller
            ' reports an external casing; with HasCasingB False the row is skipped.
            MyPILESTR.MustHaveExtCasing.Add(MyPILESTR.Casing_Required)
            MyPILESTR.AppliesToMinCasingSize = True
            MyPILESTR.MinCasignSize = 0.068
            MyPILESTR.AppliesMinRatioFyToFc = True
            MyPILESTR.MinRatioExtFyToFc = 6

            ' This is descriptive text only. Neither IsApplicable nor Return_Fy reads it, so
            ' editing it changes no computed factor.
            MyPILESTR.DetailRequirements = "1. The design shall no use the casing to resist any portion of the axial load imposed." & vbNewLine &
                                           "2. The casign shall have a sealed tip and be mandrel driven." & vbNewLine &
                                           "3. The thickness of the casing shall not be less than manufacturer's standard gage No. 14 (0.0068 inch) (1.75mm)" & vbNewLine &
                                           "4. The casign shall be seamless or provided with seams of strength equal to the basic material and be of a configuration that will provide confinement to the cast-in-place concrete." & vbNewLine &
                                           "5. The ratio of steel yield strength (Fy) to specified compressive strenght (fc) shall not be less than six." & vbNewLine &
                                           "6. The nominal diameter of the element shall not be greater than 16 inches (406mm)."
            MyPILESTR.AppliesToMaxSize = True
            MyPILESTR.MaxPileSize = 16
            PILESTR.Add(MyPILESTR)
            MyPILESTR = New PileSTR_FactorCase(MyU)
            MyPILESTR.Describe = "Cast-in-place with a permanent casing but casing is included in capacity"
            MyPILESTR.UnitSystem = 1
            MyPILESTR.LoadingType = PileSTR_FactorCase.LoadType_Comp
            MyPILESTR.MaterialType.Add(9)

            MyPILESTR.HasMaxFy = False
            MyPILESTR.alpha_MAT = 0.33
            MyPILESTR.HasMinFy = False
            MyPILESTR.alpha_fpc = 0
            MyPILESTR.MustHaveExtCasing.Add(MyPILESTR.Casing_Required)
            MyPILESTR.AppliesToMinCasingSize = True
            MyPILESTR.MinCasignSize = 0.068
            ' The minimum-size check is strict: the diameter must exceed 16, so exactly 16 falls
            ' to the previous row instead.
            MyPILESTR.AppliesToMinSize = True
            MyPILESTR.MinPileSize = 16

            MyPILESTR.DetailRequirements = "1. The design shall no use the casing to resist any portion of the axial load imposed." & vbNewLine &
                                           "2. The casign shall have a sealed tip and be mandrel driven." & vbNewLine &
                                           "3. The thickness of the casing shall not be less than manufacturer's standard gage No. 14 (0.0068 inch) (1.75mm)" & vbNewLine &
                                           "4. The casign shall be seamless or provided with seams of strength equal to the basic material and be of a configuration that will provide confinement to the cast-in-place concrete." & vbNewLine &
                                           "5. The ratio of steel yield strength (Fy) to specified compressive strenght (fc) shall not be less than six." & vbNewLine &
                                           "6. The nominal diameter of the element is greater than 16 inches (406mm)."

            PILESTR.Add(MyPILESTR)

            MyPILESTR = New PileSTR_FactorCase(MyU)
            MyPILESTR.Describe = "Cast-in-place in a pipe, tube, other permanent casing or rock"
            MyPILESTR.UnitSystem = 1
            MyPILESTR.LoadingType = PileSTR_FactorCase.LoadType_Comp
            ' MaterialType may hold several material keys; IsApplicable passes when the requested
            ' key is any one of them.
            MyPILESTR.MaterialType.Add(7)
            MyPILESTR.MaterialType.Add(6)
            MyPILESTR.HasMaxFy = False
            MyPILESTR.alpha_MAT = 0.33
            MyPILESTR.HasMinFy = False
            PILESTR.Add(MyPILESTR)
            MyPILESTR = New PileSTR_FactorCase(MyU)
            MyPILESTR.Describe = "Cast-in-place concrete without a permanent casing"
            MyPILESTR.UnitSystem = 1
            MyPILESTR.LoadingType = PileSTR_FactorCase.LoadType_Comp
            MyPILESTR.MaterialType.Add(8)
            MyPILESTR.MaterialType.Add(0)
            MyPILESTR.HasMaxFy = False
            MyPILESTR.alpha_MAT = 0.3
            MyPILESTR.HasMinFy = False
            PILESTR.Add(MyPILESTR)
            MyPILESTR = New PileSTR_FactorCase(MyU)
            MyPILESTR.Describe = "Precast non-prestressed"
            MyPILESTR.UnitSystem = 1
            MyPILESTR.LoadingType = PileSTR_FactorCase.LoadType_Comp
            MyPILESTR.MaterialType.Add(4)
            MyPILESTR.HasMaxFy = False
            MyPILESTR.alpha_MAT = 0.33
            MyPILESTR.HasMinFy = False
            PILESTR.Add(MyPILESTR)
            MyPILESTR = New PileSTR_FactorCase(MyU)
            MyPILESTR.Describe = "Precast prestressed"
            MyPILESTR.UnitSystem = 1
            MyPILESTR.LoadingType = PileSTR_FactorCase.LoadType_Comp
            MyPILESTR.MaterialType.Add(5)
            MyPILESTR.HasMaxFy = False
            MyPILESTR.alpha_MAT = 0.33
            MyPILESTR.HasMinFy = False
            ' alpha_fpc is stored with the row, but Return_Fy scales by alpha_MAT only.
            MyPILESTR.alpha_fpc = 0.27
            PILESTR.Add(MyPILESTR)

        End Sub
        ''' <summary>
        ''' Rebar in compression. PileType 0 makes this row apply to every install method, helical
        ''' piles included.
        ''' </summary>
        Private Sub Set_NYC_2014_NonPrestressedReinf(ByRef MyU As Integer)

            Dim MyPILESTR As New PileSTR_FactorCase(MyU)
            MyPILESTR.Describe = "Non prestressed reinforcement in compression"
            MyPILESTR.PileType.Add(0)
            MyPILESTR.UnitSystem = 1
            MyPILESTR.LoadingType = PileSTR_FactorCase.LoadType_Comp
            MyPILESTR.MaterialType.Add(3)
            MyPILESTR.HasMaxFy = False
            MyPILESTR.alpha_MAT = 0.4
            MyPILESTR.HasMinFy = False
            ' HasMaxFyALL is a Double used as a flag: any nonzero value, here -1, turns on the
            ' MaxFyALL cap in Return_Fy. With Fy 60 the factored value is 0.4 × 60 = 24, below the
            ' cap of 30, so 24 stands. With Fy 80 it is 32, which is cut to 30.
            MyPILESTR.HasMaxFyALL = -1
            MyPILESTR.MaxFyALL = 30
            PILESTR.Add(MyPILESTR)

        End Sub
        ''' <summary>
        ''' Steel rows in compression. For interior steel (material 1) on types 3, 4 and 1, the
        ''' cores row needs a casing. The justified row below uses PileType 0, so it applies to
        ''' every install method.
        ''' </summary>
        Private Sub Set_NYC_2014_StructuralSteel(ByRef MyU As Integer)
            Dim MyPILESTR As New PileSTR_FactorCase(MyU)
            MyPILESTR.Describe = "Cores within concrete-filled pipes or tubes"
            MyPILESTR.PileType.Add(3)
            MyPILESTR.PileType.Add(4)
            MyPILESTR.PileType.Add(1)
            MyPILESTR.UnitSystem = 1
            MyPILESTR.LoadingType = PileSTR_FactorCase.LoadType_Comp
            MyPILESTR.MaterialType.Add(1)
            MyPILESTR.HasMaxFy = False
            MyPILESTR.alpha_MAT = 0.5
            MyPILESTR.HasMinFy = False
            MyPILESTR.HasMaxFyALL = -1
            MyPILESTR.MaxFyALL = 32
            ' Of this group, only this row carries a casing rule. The others leave
            ' MustHaveExtCasing empty, which IsApplicable treats as no restriction.
            MyPILESTR.MustHaveExtCasing.Add(MyPILESTR.Casing_Required)
            PILESTR.Add(MyPILESTR)
            MyPILESTR = New PileSTR_FactorCase(MyU)
            MyPILESTR.Describe = "Pipes, tubes or H piles, where justified in accordance with Section 1808.2.10"
            MyPILESTR.UnitSystem = 1
            MyPILESTR.PileType.Add(0)
            MyPILESTR.LoadingType = PileSTR_FactorCase.LoadType_Comp
            MyPILESTR.MaterialType.Add(1)
            MyPILESTR.HasMaxFy = False
            MyPILESTR.alpha_MAT = 0.5
            MyPILESTR.HasMinFy = False
            MyPILESTR.HasMaxFyALL = -1
            MyPILESTR.MaxFyALL = 32
            PILESTR.Add(MyPILESTR)
            MyPILESTR = New PileSTR_FactorCase(MyU)
            ' External steel (material 2) on micropiles (type 4): 0.4 capped at 32. With Fy 50
            ' that gives 20.
            MyPILESTR.Describe = "Pipes or tubes for micropiles"
            MyPILESTR.PileType.Add(4)
            MyPILESTR.UnitSystem = 1
            MyPILESTR.LoadingType = PileSTR_FactorCase.LoadType_Comp
            MyPILESTR.MaterialType.Add(2)

            MyPILESTR.HasMaxFy = False
            MyPILESTR.alpha_MAT = 0.4
            MyPILESTR.HasMinFy = False
            MyPILESTR.HasMaxFyALL = -1
            MyPILESTR.MaxFyALL = 32
            PILESTR.Add(MyPILESTR)
            MyPILESTR = New PileSTR_FactorCase(MyU)
            ' External steel on types 3, 2, 1, 5 and 6 at 0.35 capped at 16. For type 2 the row
            ' must also pass the driving-condition check, and PileDrivingConditions is left at 0
            ' here.
            MyPILESTR.Describe = "Other pipes, tubes"
            MyPILESTR.PileType.Clear()
            MyPILESTR.PileType.Add(3)
            MyPILESTR.PileType.Add(2)
            MyPILESTR.PileType.Add(1)
            MyPILESTR.PileType.Add(5)
            MyPILESTR.PileType.Add(6)
            MyPILESTR.UnitSystem = 1
            MyPILESTR.LoadingType = PileSTR_FactorCase.LoadType_Comp
            MyPILESTR.MaterialType.Add(2)
            MyPILESTR.HasMaxFy = False
            MyPILESTR.alpha_MAT = 0.35
            MyPILESTR.HasMinFy = False
            MyPILESTR.HasMaxFyALL = -1
            MyPILESTR.MaxFyALL = 16
            PILESTR.Add(MyPILESTR)
            MyPILESTR = New PileSTR_FactorCase(MyU)
            ' The timber row lists PileType 2. IsApplicable therefore also compares
            ' PileDrivingConditions, left at its default 0 (PileDriving_Normal), so for install
            ' method 2 this row applies only under normal driving.
            MyPILESTR.Describe = "Timber piles"
            MyPILESTR.PileType.Add(2)
            MyPILESTR.UnitSystem = 1
            MyPILESTR.LoadingType = PileSTR_FactorCase.LoadType_ALL
            MyPILESTR.MaterialType.Add(9)
            MyPILESTR.HasMaxFy = False
            MyPILESTR.alpha_MAT = Math.Round(0.36, 3)
            MyPILESTR.HasMinFy = False
            ' HasMaxFyALL 0 turns the absolute cap off, so the result is simply 0.36 × Fy.
            MyPILESTR.HasMaxFyALL = 0
            PILESTR.Add(MyPILESTR)
            MyPILESTR = New PileSTR_FactorCase(MyU)
            MyPILESTR.Describe = "Helical piles"
            ' -1 is the PileType key IsApplicable requires for helical piles. A helical pile
            ' matches only rows listing -1 or 0, or rows with no type list at all.
            MyPILESTR.PileType.Add(-1)
            MyPILESTR.UnitSystem = 1
            MyPILESTR.LoadingType = PileSTR_FactorCase.LoadType_Comp
            MyPILESTR.MaterialType.Add(2)
            MyPILESTR.HasMaxFy = False
            MyPILESTR.alpha_MAT = 0.6
            MyPILESTR.HasMinFy = False
            MyPILESTR.HasMaxFyALL = 0
            PILESTR.Add(MyPILESTR)
        End Sub

        ''' <summary>
        ''' Tension rebar. The first two rows split micropile/caisson types 4 and 3 at diameter 14:
        ''' up to 14 gives 0.6 with no cap, above 14 gives 0.5 capped at 24. With Fy 60 in unit
        ''' system 1, a 12 diameter gives 36 and a 20 diameter gives min(30, 24) = 24.
        ''' </summary>
        Private Sub Set_NYC_2014_NonPrestressedReinf_Tension(ByRef MyU As Integer)
            Dim MyPILESTR As New PileSTR_FactorCase(MyU)
            MyPILESTR.Describe = "Non prestressed reinforcement in tension within micropiles or caissons less than 14 inches in diameter"
            MyPILESTR.PileType.Add(4)
            MyPILESTR.PileType.Add(3)
            MyPILESTR.UnitSystem = 1
            MyPILESTR.LoadingType = PileSTR_FactorCase.LoadType_Tension
            MyPILESTR.MaterialType.Add(3)
            MyPILESTR.HasMaxFy = False
            MyPILESTR.alpha_MAT = 0.6
            MyPILESTR.HasMinFy = False
            MyPILESTR.AppliesToMaxSize = True
            MyPILESTR.MaxPileSize = 14
            PILESTR.Add(MyPILESTR)
            MyPILESTR = New PileSTR_FactorCase(MyU)
            MyPILESTR.Describe = "Other conditions (micropile-caissons)"
            MyPILESTR.PileType.Add(4)
            MyPILESTR.PileType.Add(3)
            MyPILESTR.UnitSystem = 1
            MyPILESTR.LoadingType = PileSTR_FactorCase.LoadType_Tension
            MyPILESTR.MaterialType.Add(3)
            MyPILESTR.HasMaxFy = False
            MyPILESTR.alpha_MAT = 0.5
            MyPILESTR.HasMaxFyALL = -1
            MyPILESTR.MaxFyALL = 24
            MyPILESTR.AppliesToMinSize = True
            MyPILESTR.MinPileSize = 14
            PILESTR.Add(MyPILESTR)
            MyPILESTR = New PileSTR_FactorCase(MyU)
            ' The remaining install types 1, 5, 6 and 2 get 0.5 capped at 24 with no size limit.
            ' Type 2 additionally depends on the driving-condition check in IsApplicable.
            MyPILESTR.Describe = "Other conditions (drilled piles, CFA, driven)"
            MyPILESTR.PileType.Add(1)
            MyPILESTR.PileType.Add(5)
            MyPILESTR.PileType.Add(6)
            MyPILESTR.PileType.Add(2)
            MyPILESTR.UnitSystem = 1
            MyPILESTR.LoadingType = PileSTR_FactorCase.LoadType_Tension
            MyPILESTR.MaterialType.Add(3)
            MyPILESTR.HasMaxFy = False
            MyPILESTR.alpha_MAT = 0.5
            MyPILESTR.HasMaxFyALL = -1
            MyPILESTR.MaxFyALL = 24
            PILESTR.Add(MyPILESTR)

        End Sub

        ''' <summary>
        ''' Steel rows in tension. They use LoadType_Tension, so none of them is picked for a
        ''' compression request, and compression-only rows never serve a tension request.
        ''' </summary>
        Private Sub Set_NYC_2014_StructuralSteel_Tension(ByRef MyU As Integer)
            Dim MyPILESTR As New PileSTR_FactorCase(MyU)
            MyPILESTR.Describe = "Cores within concrete-filled pipes or tubes"
            MyPILESTR.PileType.Add(3)
            MyPILESTR.UnitSystem = 1
            MyPILESTR.LoadingType = PileSTR_FactorCase.LoadType_Tension

            MyPILESTR.MaterialType.Add(1)
            MyPILESTR.HasMaxFy = False
            MyPILESTR.alpha_MAT = 0.5
            MyPILESTR.HasMinFy = False
            MyPILESTR.HasMaxFyALL = -1
            MyPILESTR.MaxFyALL = 32
            PILESTR.Add(MyPILESTR)
            MyPILESTR = New PileSTR_FactorCase(MyU)
            MyPILESTR.Describe = "Pipes, tubes or H piles, where justified in accordance with Section 1808.2.10"
            MyPILESTR.UnitSystem = 1
            MyPILESTR.PileType.Add(0)
            MyPILESTR.LoadingType = PileSTR_FactorCase.LoadType_Tension
            MyPILESTR.MaterialType.Add(1)
            MyPILESTR.HasMaxFy = False
            MyPILESTR.alpha_MAT = 0.5
            MyPILESTR.HasMinFy = False
            MyPILESTR.HasMaxFyALL = -1
            MyPILESTR.MaxFyALL = 32
            PILESTR.Add(MyPILESTR)
            MyPILESTR = New PileSTR_FactorCase(MyU)
            ' External steel in tension over six install types at 0.35 capped at 16. With Fy 36:
            ' 0.35 × 36 = 12.6, under the cap.
            MyPILESTR.Describe = "Other pipes, tubes, or micropiles"
            MyPILESTR.PileType.Add(3)
            MyPILESTR.PileType.Add(2)
            MyPILESTR.PileType.Add(5)
            MyPILESTR.PileType.Add(6)
            MyPILESTR.PileType.Add(1)
            MyPILESTR.PileType.Add(4)

            MyPILESTR.UnitSystem = 1
            MyPILESTR.LoadingType = PileSTR_FactorCase.LoadType_Tension
            MyPILESTR.MaterialType.Add(2)
            MyPILESTR.HasMaxFy = False
            MyPILESTR.alpha_MAT = 0.35
            MyPILESTR.HasMinFy = False
            MyPILESTR.HasMaxFyALL = -1
            MyPILESTR.MaxFyALL = 16
            PILESTR.Add(MyPILESTR)
            MyPILESTR = New PileSTR_FactorCase(MyU)
            MyPILESTR.Describe = "Helical piles"
            MyPILESTR.PileType.Add(-1)
            MyPILESTR.UnitSystem = 1
            MyPILESTR.LoadingType = PileSTR_FactorCase.LoadType_Tension
            MyPILESTR.MaterialType.Add(2)
            MyPILESTR.HasMaxFy = False
            MyPILESTR.alpha_MAT = 0.6
            MyPILESTR.HasMinFy = False
            MyPILESTR.HasMaxFyALL = 0
            PILESTR.Add(MyPILESTR)

        End Sub


#Region "AASHTO LRFD"
        '         For micropiles with concentrically loaded steel encased in grout and/or concrete, 
        '         the resistance factors 6.5.4.2 and 5.5.4.1.1 used for the steel encasement, and the 
        '         grout and/or concrete, respectively, may be used for the steel, grout, and concrete 
        '         portions of the composite pile cross-section.
        Public Sub Set_AASHTO_LRFD6(ByRef MyU As Integer)
            ' Resets this object to the AASHTO table. The driven-steel rows are told apart by
            ' driving condition rather than by size, and factors here reach 0.9, well above the
            ' building-code rows.
            Decribe = "AASHTO LRFD 6th"
            PILESTR.Clear()
            MyID = 1
            Set_AASHTO_LRFD6_DRIVEN_STEEL(MyU)
            Set_AASHTO_LRFD6_CastInPlace(MyU)
            Set_AASHTO_LRFD6_MICROPILE(MyU)
            Set_AASHTO_LRFD6_Steel_NonDriven(MyU)
        End Sub
        ''' <summary>
        ''' Driven steel rows, each listing PileType 2. For a pile with install method 2,
        ''' IsApplicable keeps only rows whose PileDrivingConditions equals the pile's
        ''' PileDriveConditions. External steel then gets 0.5 or 0.6 under Severe, 0.6 or 0.7 under
        ''' Good, and 0.7 or 0.8 under Normal; the minimum over the matching rows is taken.
        ''' </summary>
        Private Sub Set_AASHTO_LRFD6_DRIVEN_STEEL(ByRef MyU As Integer)
            Dim MyPILESTR As New PileSTR_FactorCase(MyU)
            MyPILESTR = New PileSTR_FactorCase(MyU)
            MyPILESTR.Describe = "H-piles severe driving, piles subject to damage"
            MyPILESTR.UnitSystem = 1
            MyPILESTR.PileType.Add(2)
            MyPILESTR.PileShape.Add(0)
            MyPILESTR.LoadingType = PileSTR_FactorCase.LoadType_Comp
            MyPILESTR.MaterialType.Add(2)
            MyPILESTR.HasMaxFy = False
            MyPILESTR.alpha_MAT = 0.5
            MyPILESTR.HasMinFy = False
            MyPILESTR.PileDrivingConditions = PileSTR_FactorCase.PileDriving_Severe
            PILESTR.Add(MyPILESTR)
            MyPILESTR = New PileSTR_FactorCase(MyU)
            MyPILESTR.Describe = "Pipe-piles and HSS severe driving, piles subject to damaage"
            MyPILESTR.UnitSystem = 1
            MyPILESTR.PileType.Add(2)
            MyPILESTR.PileShape.Add(1)
            MyPILESTR.PileShape.Add(2)
            MyPILESTR.LoadingType = PileSTR_FactorCase.LoadType_Comp
            MyPILESTR.MaterialType.Add(2)
            MyPILESTR.HasMaxFy = False
            MyPILESTR.alpha_MAT = 0.6
            MyPILESTR.HasMinFy = False
            MyPILESTR.PileDrivingConditions = PileSTR_FactorCase.PileDriving_Severe
            PILESTR.Add(MyPILESTR)
            MyPILESTR = New PileSTR_FactorCase(MyU)
            MyPILESTR.Describe = "H-piles good driving"
            MyPILESTR.UnitSystem = 1
            MyPILESTR.PileType.Add(2)
            MyPILESTR.PileShape.Add(0)
            MyPILESTR.LoadingType = PileSTR_FactorCase.LoadType_Comp
            MyPILESTR.MaterialType.Add(2)
            MyPILESTR.HasMaxFy = False
            MyPILESTR.alpha_MAT = 0.6
            MyPILESTR.HasMinFy = False
            MyPILESTR.PileDrivingConditions = PileSTR_FactorCase.PileDriving_Good
            PILESTR.Add(MyPILESTR)
            MyPILESTR = New PileSTR_FactorCase(MyU)
            MyPILESTR.Describe = "Pipe-piles and HSS severe driving"
            MyPILESTR.UnitSystem = 1
            MyPILESTR.PileType.Add(2)
            MyPILESTR.PileShape.Add(1)
            MyPILESTR.PileShape.Add(2)
            MyPILESTR.LoadingType = PileSTR_FactorCase.LoadType_Comp
            MyPILESTR.MaterialType.Add(2)
            MyPILESTR.HasMaxFy = False
            MyPILESTR.alpha_MAT = 0.7
            MyPILESTR.HasMinFy = False
            MyPILESTR.PileDrivingConditions = PileSTR_FactorCase.PileDriving_Good
            PILESTR.Add(MyPILESTR)
            '################################################################
            ' NO DAMAGED PILE
            '################################################################
            MyPILESTR = New PileSTR_FactorCase(MyU)
            MyPILESTR.Describe = "H-piles undamaged"
            MyPILESTR.UnitSystem = 1
            MyPILESTR.PileType.Add(2)
            MyPILESTR.PileShape.Add(0)
            ' 0 is LoadType_ALL, so this row matches tension as well as compression. The pipe/HSS
            ' row next to it is compression only.
            MyPILESTR.LoadingType = 0
            MyPILESTR.MaterialType.Add(2)
            MyPILESTR.HasMaxFy = False
            MyPILESTR.alpha_MAT = 0.7
            MyPILESTR.HasMinFy = False
            MyPILESTR.PileDrivingConditions = PileSTR_FactorCase.PileDriving_Normal
            PILESTR.Add(MyPILESTR)
            MyPILESTR = New PileSTR_FactorCase(MyU)
            MyPILESTR.Describe = "Pipe-piles and HSS undamaged"
            MyPILESTR.UnitSystem = 1
            MyPILESTR.PileType.Add(2)
            MyPILESTR.PileShape.Add(1)
            MyPILESTR.PileShape.Add(2)
            MyPILESTR.LoadingType = PileSTR_FactorCase.LoadType_Comp
            MyPILESTR.MaterialType.Add(2)
            MyPILESTR.HasMaxFy = False
            MyPILESTR.alpha_MAT = 0.8
            MyPILESTR.HasMinFy = False
            MyPILESTR.PileDrivingConditions = PileSTR_FactorCase.PileDriving_Normal
            PILESTR.Add(MyPILESTR)
            MyPILESTR = New PileSTR_FactorCase(MyU)
            ' No PileDrivingConditions is set, so the default 0 applies. Since the row lists type
            ' 2, it applies to driven piles only under normal driving.
            MyPILESTR.Describe = "Steel 6.5.4.2, Driven Internal"
            MyPILESTR.UnitSystem = 1
            MyPILESTR.LoadingType = PileSTR_FactorCase.LoadType_ALL
            MyPILESTR.PileType.Add(2)
            MyPILESTR.MaterialType.Add(1)
            MyPILESTR.alpha_MAT = 0.9
            MyPILESTR.HasMinFy = False
            MyPILESTR.alpha_fpc = 0
            PILESTR.Add(MyPILESTR)

            MyPILESTR = New PileSTR_FactorCase(MyU)
            ' Timber piles, as in the building-code tables: 0.36 with no cap, and type 2 again
            ' tied to normal driving.
            MyPILESTR.Describe = "Timber piles"
            MyPILESTR.PileType.Add(2)
            MyPILESTR.UnitSystem = 1
            MyPILESTR.LoadingType = PileSTR_FactorCase.LoadType_ALL
            MyPILESTR.MaterialType.Add(9)
            MyPILESTR.HasMaxFy = False
            MyPILESTR.alpha_MAT = Math.Round(0.36, 3)
            MyPILESTR.HasMinFy = False
            MyPILESTR.HasMaxFyALL = 0
            PILESTR.Add(MyPILESTR)
        End Sub
        ''' <summary>
        ''' Micropile (type 4) rows, all at 0.75. The cased-steel, interior-steel and rebar rows
        ''' cover any load type; the concrete/grout row covers compression only.
        ''' </summary>
        Private Sub Set_AASHTO_LRFD6_MICROPILE(ByRef MyU As Integer)
            Dim MyPILESTR As New PileSTR_FactorCase(MyU)
            MyPILESTR = New PileSTR_FactorCase(MyU)
            MyPILESTR.Describe = "Pile cased length-Steel"
            MyPILESTR.UnitSystem = 1
            MyPILESTR.PileType.Add(4)
            MyPILESTR.PileShape.Add(0)
            MyPILESTR.PileShape.Add(1)
            MyPILESTR.LoadingType = PileSTR_FactorCase.LoadType_ALL
            MyPILESTR.MaterialType.Add(2)
            MyPILESTR.HasMaxFy = False
            MyPILESTR.alpha_MAT = 0.75
            MyPILESTR.HasMinFy = False
            PILESTR.Add(MyPILESTR)

            MyPILESTR = New PileSTR_FactorCase(MyU)
            MyPILESTR.Describe = "Pile uncased length-Steel internal"
            MyPILESTR.UnitSystem = 1
            MyPILESTR.PileType.Add(4)
            MyPILESTR.PileShape.Add(0)
            MyPILESTR.PileShape.Add(1)
            MyPILESTR.LoadingType = PileSTR_FactorCase.LoadType_ALL
            MyPILESTR.MaterialType.Add(1)
            MyPILESTR.HasMaxFy = False
            MyPILESTR.alpha_MAT = 0.75
            MyPILESTR.HasMinFy = False
            PILESTR.Add(MyPILESTR)

            MyPILESTR = New PileSTR_FactorCase(MyU)
            ' Five concrete-type material keys share one row, so any of them on a type-4 pile in
            ' compression gets 0.75.
            MyPILESTR.Describe = "Concrete/grout"
            MyPILESTR.UnitSystem = 1
            MyPILESTR.PileType.Add(4)
            MyPILESTR.LoadingType = PileSTR_FactorCase.LoadType_Comp
            MyPILESTR.MaterialType.Add(0)
            MyPILESTR.MaterialType.Add(6)
            MyPILESTR.MaterialType.Add(7)
            MyPILESTR.MaterialType.Add(8)
            MyPILESTR.MaterialType.Add(9)
            MyPILESTR.HasMaxFy = False
            MyPILESTR.alpha_MAT = 0.75
            MyPILESTR.HasMinFy = False
            PILESTR.Add(MyPILESTR)

            MyPILESTR = New PileSTR_FactorCase(MyU)
            MyPILESTR.Describe = "Pile rebar"
            MyPILESTR.UnitSystem = 1
            MyPILESTR.PileType.Add(4)
            MyPILESTR.LoadingType = PileSTR_FactorCase.LoadType_ALL
            MyPILESTR.MaterialType.Add(3)
            MyPILESTR.HasMaxFy = False
            MyPILESTR.alpha_MAT = 0.75
            MyPILESTR.HasMinFy = False
            PILESTR.Add(MyPILESTR)
        End Sub

        ''' <summary>
        ''' Concrete rows. The first covers install types 3, 5, 6, 1 and 2 with six material keys at
        ''' 0.7. Material key 5 gets a separate row with no PileType list, so it applies to every
        ''' install method, helical included.
        ''' </summary>
        Private Sub Set_AASHTO_LRFD6_CastInPlace(ByRef MyU As Integer)
            Dim MyPILESTR As New PileSTR_FactorCase(MyU)
            MyPILESTR.Describe = "Concrete resistance factors according to 5.5.4.1.1"
            MyPILESTR.UnitSystem = 1
            MyPILESTR.LoadingType = PileSTR_FactorCase.LoadType_Comp
            MyPILESTR.PileType.Add(3)
            MyPILESTR.PileType.Add(5)
            MyPILESTR.PileType.Add(6)
            MyPILESTR.PileType.Add(1)
            MyPILESTR.PileType.Add(2)
            MyPILESTR.MaterialType.Add(9)
            MyPILESTR.MaterialType.Add(0)
            MyPILESTR.MaterialType.Add(7)
            MyPILESTR.MaterialType.Add(6)
            MyPILESTR.MaterialType.Add(8)
            MyPILESTR.MaterialType.Add(4)
            MyPILESTR.HasMaxFy = False
            MyPILESTR.alpha_MAT = 0.7
            MyPILESTR.HasMinFy = False
            MyPILESTR.alpha_fpc = 0
            PILESTR.Add(MyPILESTR)
            MyPILESTR = New PileSTR_FactorCase(MyU)
            MyPILESTR.Describe = "Concrete resistance factors according to 5.5.4.1.1"
            MyPILESTR.UnitSystem = 1
            MyPILESTR.LoadingType = PileSTR_FactorCase.LoadType_Comp
            MyPILESTR.MaterialType.Add(5)
            MyPILESTR.HasMaxFy = False
            MyPILESTR.alpha_MAT = 0.7
            MyPILESTR.HasMinFy = False
            MyPILESTR.alpha_fpc = 0.27
            PILESTR.Add(MyPILESTR)
            MyPILESTR = New PileSTR_FactorCase(MyU)
            ' Rebar at 0.7 for types 1, 3, 5, 6 and 2 and any load type. On type 2 the row is kept
            ' only under normal driving.
            MyPILESTR.Describe = "Pile rebar"
            MyPILESTR.UnitSystem = 1
            MyPILESTR.PileType.Add(1)
            MyPILESTR.PileType.Add(3)
            MyPILESTR.PileType.Add(5)
            MyPILESTR.PileType.Add(6)
            MyPILESTR.PileType.Add(2)
            MyPILESTR.LoadingType = PileSTR_FactorCase.LoadType_ALL
            MyPILESTR.MaterialType.Add(3)
            MyPILESTR.HasMaxFy = False
            MyPILESTR.alpha_MAT = 0.7
            MyPILESTR.HasMinFy = False
            PILESTR.Add(MyPILESTR)

        End Sub
        ''' <summary>
        ''' Non-driven steel: install types 3, 5, 6 and 1 with both external (2) and interior (1)
        ''' steel keys at 0.9, for any load type and with no cap.
        ''' </summary>
        Private Sub Set_AASHTO_LRFD6_Steel_NonDriven(ByRef MyU As Integer)
            Dim MyPILESTR As New PileSTR_FactorCase(MyU)
            MyPILESTR.Describe = "Steel 6.5.4.2"
            MyPILESTR.UnitSystem = 1
            MyPILESTR.LoadingType = PileSTR_FactorCase.LoadType_ALL
            MyPILESTR.PileType.Add(3)
            MyPILESTR.PileType.Add(5)
            MyPILESTR.PileType.Add(6)
            MyPILESTR.PileType.Add(1)
            MyPILESTR.MaterialType.Add(2)
            MyPILESTR.MaterialType.Add(1)
            MyPILESTR.alpha_MAT = 0.9
            MyPILESTR.HasMinFy = False
            MyPILESTR.alpha_fpc = 0
            PILESTR.Add(MyPILESTR)
        End Sub

#End Region
#Region "IBC 2015"

        ''' <summary>
        ''' Resets this object to the IBC 2015 table, with the same five groups in the same order as
        ''' the NYC setter.
        ''' </summary>
        Public Sub Set_IBC_2015_Building_Code(ByRef MyU As Integer)
            Decribe = "International Building Code 2015"
            PILESTR.Clear()
            MyID = 0
            Set_IBC_2015_CastInPlace(MyU)
            Set_IBC_2015_NonPrestressedReinf(MyU)
            Set_IBC_2015_StructuralSteel(MyU)
            Set_IBC_2015_NonPrestressedReinf_Tension(MyU)
            Set_IBC_2015_StructuralSteel_Tension(MyU)
        End Sub
        ''' <summary>
        ''' Appends the Caltrans concrete, steel and timber rows. It neither clears PILESTR nor sets
        ''' MyID, so on an object that already holds a table these rows join it and take part in the
        ''' minimum. SetStandard does not call it.
        ''' </summary>
        Public Sub Set_Caltrans(ByRef MyU As Integer)
            Decribe = "CALTRANS BRIDGE DESIGN 2003"
            Set_Caltrans_Conc(MyU)
            Set_Caltrans_Steel(MyU)
            Set_Caltrans_Timber(MyU)

        End Sub
        Public Sub Set_Caltrans_Steel(ByRef MyU As Integer)

            Dim MyPILESTR As New PileSTR_FactorCase(MyU)
            ' External steel at 0.28 on every install method (PileType 0), for any load type.
            MyPILESTR.Describe = "External steel pipe not filled with concrete"
            MyPILESTR.PileType.Add(0)
            MyPILESTR.UnitSystem = 1
            MyPILESTR.LoadingType = PileSTR_FactorCase.LoadType_ALL
            MyPILESTR.MaterialType.Add(2)
            MyPILESTR.PileShape.Add(0)
            MyPILESTR.PileShape.Add(2)
            MyPILESTR.PileShape.Add(1)
            MyPILESTR.HasMaxFy = False
            MyPILESTR.alpha_MAT = 0.28
            ' Concrete_MustNotBePresent equals 2, the same value as Casing_MustNotBePresent.
            ' IsApplicable reads this list only against the Casing_ values, so this row applies
            ' only when HasCasingB is False.
            MyPILESTR.MustHaveExtCasing.Add(MyPILESTR.Concrete_MustNotBePresent)
            MyPILESTR.ConsiderNetSteel = True
            ' SteelReduction works out to 0.0625 and is stored with ConsiderNetSteel; Return_Fy
            ' scales by alpha_MAT and the caps only.
            MyPILESTR.SteelReduction = 1 / 16
            PILESTR.Add(MyPILESTR)
            MyPILESTR = New PileSTR_FactorCase(MyU)
            MyPILESTR.Describe = "Internal steel member and reinforcement"
            MyPILESTR.PileType.Add(0)
            MyPILESTR.UnitSystem = 1
            MyPILESTR.LoadingType = PileSTR_FactorCase.LoadType_ALL
            MyPILESTR.MaterialType.Add(1)
            MyPILESTR.MaterialType.Add(3)
            MyPILESTR.alpha_MAT = 0.28
            PILESTR.Add(MyPILESTR)
        End Sub
        ''' <summary>
        ''' The concrete rows use PileType 0, so install method and helical status never exclude
        ''' them; only material key and load type select a row.
        ''' </summary>
        Public Sub Set_Caltrans_Conc(ByRef MyU As Integer)
            Dim MyPILESTR As New PileSTR_FactorCase(MyU)
            MyPILESTR.Describe = "Concrete in tubes or rock"
            MyPILESTR.PileType.Add(0)
            MyPILESTR.UnitSystem = 1
            MyPILESTR.LoadingType = PileSTR_FactorCase.LoadType_Comp
            MyPILESTR.MaterialType.Add(0)
            MyPILESTR.MaterialType.Add(7)
            MyPILESTR.MaterialType.Add(9)
            MyPILESTR.MaterialType.Add(6)
            MyPILESTR.HasMaxFy = False
            MyPILESTR.alpha_MAT = 0.4
            PILESTR.Add(MyPILESTR)
            MyPILESTR = New PileSTR_FactorCase(MyU)
            MyPILESTR.Describe = "Concrete regular, or precast"
            MyPILESTR.PileType.Add(0)
            MyPILESTR.UnitSystem = 1
            MyPILESTR.LoadingType = PileSTR_FactorCase.LoadType_Comp
            MyPILESTR.MaterialType.Add(8)
            MyPILESTR.MaterialType.Add(4)
            MyPILESTR.alpha_MAT = 0.33
            PILESTR.Add(MyPILESTR)
            MyPILESTR = New PileSTR_FactorCase(MyU)
            ' Prestressed concrete lists type 2, so on driven piles it is also bound to the
            ' default driving condition 0.
            MyPILESTR.Describe = "Prestressed concrete"
            MyPILESTR.PileType.Add(2)
            MyPILESTR.UnitSystem = 1
            MyPILESTR.LoadingType = PileSTR_FactorCase.LoadType_Comp

            MyPILESTR.MaterialType.Add(5)
            MyPILESTR.alpha_MAT = 0.33
            MyPILESTR.alpha_fpc = 0.27
            PILESTR.Add(MyPILESTR)
        End Sub
        Public Sub Set_Caltrans_Timber(ByRef MyU As Integer)

            Dim MyPILESTR As New PileSTR_FactorCase(MyU)
            MyPILESTR = New PileSTR_FactorCase(MyU)
            MyPILESTR.Describe = "Timber piles"
            MyPILESTR.PileType.Add(2)
            MyPILESTR.UnitSystem = 1
            MyPILESTR.LoadingType = PileSTR_FactorCase.LoadType_ALL
            MyPILESTR.MaterialType.Add(9)
            MyPILESTR.HasMaxFy = False
            MyPILESTR.alpha_MAT = Math.Round(0.36, 3)
            MyPILESTR.HasMinFy = False
            MyPILESTR.HasMaxFyALL = 0
            PILESTR.Add(MyPILESTR)
        End Sub
        ''' <summary>
        ''' IBC concrete rows in compression. The first two again split casing-required concrete at
        ''' diameter 16: up to 16 gets 0.4, above 16 gets 0.33. Both are skipped when the caller
        ''' passes no casing.
        ''' </summary>
        Private Sub Set_IBC_2015_CastInPlace(ByRef MyU As Integer)
            'Cast-in-place with a permanent casing in accordance with table 1810.3.2.6.
            Dim MyPILESTR As New PileSTR_FactorCase(MyU)
            MyPILESTR.Describe = "Cast-in-place with a permanent casing in accordance with table 1810.3.2.6"
            MyPILESTR.UnitSystem = 1
            MyPILESTR.LoadingType = PileSTR_FactorCase.LoadType_Comp
            MyPILESTR.MaterialType.Add(9)
            MyPILESTR.HasMaxFy = False
            MyPILESTR.alpha_MAT = 0.4
            MyPILESTR.HasMinFy = False
            MyPILESTR.alpha_fpc = 0
            MyPILESTR.MaxPileSize = 16
            MyPILESTR.AppliesToMaxSize = True
            MyPILESTR.MustHaveExtCasing.Add(MyPILESTR.Casing_Required)
            MyPILESTR.AppliesToMinCasingSize = True
            MyPILESTR.MinCasignSize = 0.068
            MyPILESTR.AppliesMinRatioFyToFc = True
            MyPILESTR.MinRatioExtFyToFc = 6

            MyPILESTR.DetailRequirements = "1. The design shall no use the casing to resist any portion of the axial load imposed." & vbNewLine &
                                           "2. The casign shall have a sealed tip and be mandrel driven." & vbNewLine &
                                           "3. The thickness of the casing shall not be less than manufacturer's standard gage No. 14 (0.0068 inch) (1.75mm)" & vbNewLine &
                                           "4. The casign shall be seamless or provided with seams of strength equal to the basic material and be of a configuration that will provide confinement to the cast-in-place concrete." & vbNewLine &
                                           "5. The ratio of steel yield strength (Fy) to specified compressive strenght (fc) shall not be less than six." & vbNewLine &
                                           "6. The nominal diameter of the element shall not be greater than 16 inches (406mm)."

            PILESTR.Add(MyPILESTR)
            MyPILESTR = New PileSTR_FactorCase(MyU)
            MyPILESTR.Describe = "Cast-in-place with a permanent casing in accordance with table 1810.3.2.6, but does not meet max size"
            MyPILESTR.UnitSystem = 1
            MyPILESTR.LoadingType = PileSTR_FactorCase.LoadType_Comp
            MyPILESTR.MaterialType.Add(9)
            MyPILESTR.HasMaxFy = False
            MyPILESTR.alpha_MAT = 0.33
            MyPILESTR.HasMinFy = False
            MyPILESTR.alpha_fpc = 0
            ' MinPileSize is exclusive, so a diameter of exactly 16 reaches only the first row,
            ' never both.
            MyPILESTR.MinPileSize = 16
            MyPILESTR.AppliesToMinSize = True
            MyPILESTR.MustHaveExtCasing.Add(MyPILESTR.Casing_Required)
            MyPILESTR.AppliesToMinCasingSize = True
            MyPILESTR.MinCasignSize = 0.068
            MyPILESTR.AppliesMinRatioFyToFc = True
            MyPILESTR.MinRatioExtFyToFc = 6

            MyPILESTR.DetailRequirements = "1. The design shall no use the casing to resist any portion of the axial load imposed." & vbNewLine &
                                           "2. The casign shall have a sealed tip and be mandrel driven." & vbNewLine &
                                           "3. The thickness of the casing shall not be less than manufacturer's standard gage No. 14 (0.0068 inch) (1.75mm)" & vbNewLine &
                                           "4. The casign shall be seamless or provided with seams of strength equal to the basic material and be of a configuration that will provide confinement to the cast-in-place concrete." & vbNewLine &
                                           "5. The ratio of steel yield strength (Fy) to specified compressive strenght (fc) shall not be less than six." & vbNewLine &
                                           "6. The nominal diameter of the element shall not be greater than 16 inches (406mm)."
            PILESTR.Add(MyPILESTR)
            MyPILESTR = New PileSTR_FactorCase(MyU)
            ' Material keys 7 and 6 at 0.33 with no casing rule, size limit or cap, so the result
            ' is 0.33 × Fy.
            MyPILESTR.Describe = "Cast-in-place in a pipe, tube, other permanent casing or rock in accordance with section 1810.3.2.7"
            MyPILESTR.UnitSystem = 1
            MyPILESTR.LoadingType = PileSTR_FactorCase.LoadType_Comp
            MyPILESTR.MaterialType.Add(7)
            MyPILESTR.MaterialType.Add(6)
            MyPILESTR.HasMaxFy = False
            MyPILESTR.alpha_MAT = 0.33
            MyPILESTR.HasMinFy = False
            PILESTR.Add(MyPILESTR)
            MyPILESTR = New PileSTR_FactorCase(MyU)
            ' Material 8 at 0.3 with no other filter beyond compression.
            MyPILESTR.Describe = "Cast-in-place without a permanent casing"
            MyPILESTR.UnitSystem = 1
            MyPILESTR.LoadingType = PileSTR_FactorCase.LoadType_Comp
            MyPILESTR.MaterialType.Add(8)
            MyPILESTR.HasMaxFy = False
            MyPILESTR.alpha_MAT = 0.3
            MyPILESTR.HasMinFy = False
            PILESTR.Add(MyPILESTR)
            MyPILESTR = New PileSTR_FactorCase(MyU)
            MyPILESTR.Describe = "Precast non-prestressed"
            MyPILESTR.UnitSystem = 1
            MyPILESTR.LoadingType = PileSTR_FactorCase.LoadType_Comp
            MyPILESTR.MaterialType.Add(4)
            MyPILESTR.HasMaxFy = False
            MyPILESTR.alpha_MAT = 0.33
            MyPILESTR.HasMinFy = False
            PILESTR.Add(MyPILESTR)
            ' Material key 5 at 0.33; alpha_fpc 0.27 is stored with it.
            MyPILESTR = New PileSTR_FactorCase(MyU)
            MyPILESTR.Describe = "Precast non-prestressed"
            MyPILESTR.UnitSystem = 1
            MyPILESTR.LoadingType = PileSTR_FactorCase.LoadType_Comp
            MyPILESTR.MaterialType.Add(5)
            MyPILESTR.HasMaxFy = False
            MyPILESTR.alpha_MAT = 0.33
            MyPILESTR.HasMinFy = False
            MyPILESTR.alpha_fpc = 0.27
            PILESTR.Add(MyPILESTR)

        End Sub
        ''' <summary>
        ''' Rebar in compression on every install method: 0.4 capped at 30, the same values as the
        ''' NYC table.
        ''' </summary>
        Private Sub Set_IBC_2015_NonPrestressedReinf(ByRef MyU As Integer)

            Dim MyPILESTR As New PileSTR_FactorCase(MyU)
            MyPILESTR.Describe = "Non prestressed reinforcement in compression"
            MyPILESTR.PileType.Add(0)
            MyPILESTR.UnitSystem = 1
            MyPILESTR.LoadingType = PileSTR_FactorCase.LoadType_Comp
            MyPILESTR.MaterialType.Add(3)
            MyPILESTR.HasMaxFy = False
            MyPILESTR.alpha_MAT = 0.4
            MyPILESTR.HasMinFy = False
            MyPILESTR.HasMaxFyALL = -1
            MyPILESTR.MaxFyALL = 30
            PILESTR.Add(MyPILESTR)
        End Sub
        ''' <summary>
        ''' IBC steel rows in compression. Take interior steel (material 1) on type 3 with Fy 50.
        ''' With a casing, the cores row and the justified row (PileType 0) both give 0.5 × 50 = 25,
        ''' so the result is 25. Without a casing the cores row drops out, and the last material-1
        ''' row (casing must not be present) gives 0.35 × 50 = 17.5, capped to 16. The minimum is
        ''' then 16.
        ''' </summary>
        Private Sub Set_IBC_2015_StructuralSteel(ByRef MyU As Integer)
            'Cores within concrete-filled pipes or tubes.
            'Pipes, tubes or H piles, where justified in accordance with Section 1810.3.2.8.
            'Pipes or tubes for micropiles.
            'Other pipes, tubes or H piles driven with a mandrel and con- crete is placed
            'around a removable mandrel.
            'Other pipes, tubes or H piles.
            Dim MyPILESTR As New PileSTR_FactorCase(MyU)
            MyPILESTR.Describe = "Cores within concrete-filled pipes or tubes"
            MyPILESTR.PileType.Add(3)
            MyPILESTR.PileType.Add(4)
            MyPILESTR.PileType.Add(1)
            MyPILESTR.UnitSystem = 1
            MyPILESTR.LoadingType = PileSTR_FactorCase.LoadType_Comp
            MyPILESTR.MaterialType.Add(1)
            MyPILESTR.HasMaxFy = False

            MyPILESTR.alpha_MAT = 0.5
            MyPILESTR.HasMinFy = False
            MyPILESTR.HasMaxFyALL = -1
            MyPILESTR.MaxFyALL = 32
            MyPILESTR.MustHaveExtCasing.Add(MyPILESTR.Casing_Required)
            PILESTR.Add(MyPILESTR)
            MyPILESTR = New PileSTR_FactorCase(MyU)
            MyPILESTR.Describe = "Pipes, tubes or H piles, where justified in accordance with Section 1810.3.2.8"
            MyPILESTR.UnitSystem = 1
            MyPILESTR.PileType.Add(0)
            MyPILESTR.LoadingType = PileSTR_FactorCase.LoadType_Comp
            MyPILESTR.MaterialType.Add(1)
            MyPILESTR.HasMaxFy = False
            MyPILESTR.alpha_MAT = 0.5
            MyPILESTR.HasMinFy = False
            MyPILESTR.HasMaxFyALL = -1
            MyPILESTR.MaxFyALL = 32
            ' The flag and the requirement text are carried for display; IsApplicable does not
            ' test them.
            MyPILESTR.LoadTestToBePerformed = True
            MyPILESTR.DetailRequirements = "1. Geotechnical investigation in accordance with Section 1803." & vbNewLine &
                                            "2. Load tests in accordance with Section 1810.3.3.1.2, regardless of the load supported by the element." & vbNewLine &
                                            "The design and installation of the deep foundations shall be under the direct supervision of a registered design professional knowledgeable in the field of soil mechanics and deep foundations who shall submit a report to the building official statting that the elements as installed satisfy the design criteria."
            PILESTR.Add(MyPILESTR)
            MyPILESTR = New PileSTR_FactorCase(MyU)
            MyPILESTR.Describe = "Pipes or tubes for micropiles"
            MyPILESTR.PileType.Add(4)
            MyPILESTR.UnitSystem = 1
            MyPILESTR.LoadingType = PileSTR_FactorCase.LoadType_Comp
            MyPILESTR.MaterialType.Add(2)
            MyPILESTR.HasMaxFy = False
            MyPILESTR.alpha_MAT = 0.4
            MyPILESTR.HasMinFy = False
            MyPILESTR.HasMaxFyALL = -1
            MyPILESTR.MaxFyALL = 32
            PILESTR.Add(MyPILESTR)
            MyPILESTR = New PileSTR_FactorCase(MyU)
            ' External steel on types 2, 3 and 1 at 0.35 capped at 16. Type 2 also has to pass the
            ' driving-condition check, and with PileDrivingConditions at 0 only normal driving
            ' qualifies.
            MyPILESTR.Describe = "Other pipes, tubes, or H piles driven"
            MyPILESTR.PileType.Add(2)
            MyPILESTR.PileType.Add(3)
            MyPILESTR.PileType.Add(1)
            MyPILESTR.UnitSystem = 1
            MyPILESTR.LoadingType = PileSTR_FactorCase.LoadType_Comp
            MyPILESTR.MaterialType.Add(2)
            MyPILESTR.HasMaxFy = False
            MyPILESTR.alpha_MAT = 0.35
            MyPILESTR.HasMinFy = False
            MyPILESTR.HasMaxFyALL = -1
            MyPILESTR.MaxFyALL = 16
            PILESTR.Add(MyPILESTR)

            MyPILESTR = New PileSTR_FactorCase(MyU)
            MyPILESTR.Describe = "Other pipes, tubes, or H piles"
            MyPILESTR.PileType.Add(3)
            MyPILESTR.PileType.Add(1)
            MyPILESTR.PileType.Add(4)
            MyPILESTR.UnitSystem = 1
            MyPILESTR.LoadingType = PileSTR_FactorCase.LoadType_Comp
            MyPILESTR.MaterialType.Add(1)
            MyPILESTR.HasMaxFy = False
            MyPILESTR.alpha_MAT = 0.35
            MyPILESTR.HasMinFy = False
            MyPILESTR.HasMaxFyALL = -1
            MyPILESTR.MaxFyALL = 16
            ' This row is accepted only when HasCasingB is False, which makes it the no-casing
            ' counterpart of the cores row above.
            MyPILESTR.MustHaveExtCasing.Add(MyPILESTR.Casing_MustNotBePresent)
            PILESTR.Add(MyPILESTR)
            MyPILESTR = New PileSTR_FactorCase(MyU)
            MyPILESTR.Describe = "Timber piles"
            MyPILESTR.PileType.Add(2)
            MyPILESTR.UnitSystem = 1
            MyPILESTR.LoadingType = PileSTR_FactorCase.LoadType_ALL
            MyPILESTR.MaterialType.Add(9)
            MyPILESTR.HasMaxFy = False
            MyPILESTR.alpha_MAT = Math.Round(0.36, 3)
            MyPILESTR.HasMinFy = False
            MyPILESTR.HasMaxFyALL = 0
            PILESTR.Add(MyPILESTR)
            MyPILESTR = New PileSTR_FactorCase(MyU)
            ' Helical piles: external steel at 0.6 with no cap. Only helical piles reach this row,
            ' since its only type is -1.
            MyPILESTR.Describe = "Helical piles"
            MyPILESTR.PileType.Add(-1)
            MyPILESTR.UnitSystem = 1
            MyPILESTR.LoadingType = PileSTR_FactorCase.LoadType_Comp
            MyPILESTR.MaterialType.Add(2)
            MyPILESTR.HasMaxFy = False
            MyPILESTR.alpha_MAT = 0.6
            MyPILESTR.HasMinFy = False
            MyPILESTR.HasMaxFyALL = 0
            PILESTR.Add(MyPILESTR)
        End Sub

        ''' <summary>
        ''' IBC tension rebar. Types 4 and 3 split at diameter 14 as in the NYC table, types 1, 5
        ''' and 6 get 0.5 capped at 24 at any size, and driven type 2 gets the same factor only
        ''' above diameter 8.
        ''' </summary>
        Private Sub Set_IBC_2015_NonPrestressedReinf_Tension(ByRef MyU As Integer)
            'Non prestressed reinforcement in tension within micropiles or caissons less than 14 inch in diameter.
            'Non prestressed reinforcement in tension within piles not included in Item 3
            Dim MyPILESTR As New PileSTR_FactorCase(MyU)
            MyPILESTR.Describe = "Non prestressed reinforcement in tension within micropiles or caissons less than 14 inches in diameter"
            MyPILESTR.PileType.Add(4)
            MyPILESTR.PileType.Add(3)
            MyPILESTR.UnitSystem = 1
            MyPILESTR.LoadingType = PileSTR_FactorCase.LoadType_Tension
            MyPILESTR.MaterialType.Add(3)
            MyPILESTR.HasMaxFy = False
            MyPILESTR.alpha_MAT = 0.6
            MyPILESTR.HasMinFy = False
            MyPILESTR.AppliesToMaxSize = True
            MyPILESTR.MaxPileSize = 14
            PILESTR.Add(MyPILESTR)
            MyPILESTR = New PileSTR_FactorCase(MyU)
            MyPILESTR.Describe = "Other conditions (micropile-caissons)"
            MyPILESTR.PileType.Add(4)
            MyPILESTR.PileType.Add(3)
            MyPILESTR.UnitSystem = 1
            MyPILESTR.LoadingType = PileSTR_FactorCase.LoadType_Tension
            MyPILESTR.MaterialType.Add(3)
            MyPILESTR.HasMaxFy = False
            MyPILESTR.alpha_MAT = 0.5
            MyPILESTR.HasMaxFyALL = -1
            MyPILESTR.MaxFyALL = 24
            MyPILESTR.AppliesToMinSize = True
            MyPILESTR.MinPileSize = 14
            PILESTR.Add(MyPILESTR)
            MyPILESTR = New PileSTR_FactorCase(MyU)
            ' Same factor and cap as the previous row, but for install types 1, 5 and 6 and with
            ' no size bound.
            MyPILESTR.Describe = "Other conditions (micropile-caissons)"
            MyPILESTR.PileType.Add(1)
            MyPILESTR.PileType.Add(5)
            MyPILESTR.PileType.Add(6)

            MyPILESTR.UnitSystem = 1
            MyPILESTR.LoadingType = PileSTR_FactorCase.LoadType_Tension
            MyPILESTR.AppliesToMaxSize = False
            MyPILESTR.MaterialType.Add(3)
            MyPILESTR.alpha_MAT = 0.5
            MyPILESTR.HasMaxFyALL = -1
            MyPILESTR.MaxFyALL = 24
            PILESTR.Add(MyPILESTR)
            MyPILESTR = New PileSTR_FactorCase(MyU)
            MyPILESTR.Describe = "Driven piles-Tension"
            MyPILESTR.PileType.Add(2)
            MyPILESTR.UnitSystem = 1
            MyPILESTR.LoadingType = PileSTR_FactorCase.LoadType_Tension
            MyPILESTR.AppliesToMaxSize = False
            MyPILESTR.AppliesToMinSize = True
            ' The check is strict, so a driven pile of diameter exactly 8 is rejected by this row.
            MyPILESTR.MinPileSize = 8
            MyPILESTR.MaterialType.Add(3)
            MyPILESTR.HasMaxFy = False
            MyPILESTR.alpha_MAT = 0.5
            MyPILESTR.HasMaxFyALL = -1
            MyPILESTR.MaxFyALL = 24
            PILESTR.Add(MyPILESTR)

        End Sub
        ''' <summary>
        ''' IBC steel in tension. The justified row uses PileType 0 and so covers interior steel on
        ''' every pile. Unlike the NYC table, there is no separate cores row in tension.
        ''' </summary>
        Private Sub Set_IBC_2015_StructuralSteel_Tension(ByRef MyU As Integer)
            Dim MyPILESTR As New PileSTR_FactorCase(MyU)
            MyPILESTR = New PileSTR_FactorCase(MyU)
            MyPILESTR.Describe = "Pipes, tubes or H piles, where justified in accordance with Section 1810.3.2.8"
            MyPILESTR.UnitSystem = 1
            MyPILESTR.PileType.Add(0)
            MyPILESTR.LoadingType = PileSTR_FactorCase.LoadType_Tension
            MyPILESTR.MaterialType.Add(1)
            MyPILESTR.HasMaxFy = False
            MyPILESTR.alpha_MAT = 0.5
            MyPILESTR.HasMinFy = False
            MyPILESTR.HasMaxFyALL = -1
            MyPILESTR.MaxFyALL = 32
            MyPILESTR.LoadTestToBePerformed = True
            MyPILESTR.DetailRequirements = "1. Geotechnical investigation in accordance with Section 1803." & vbNewLine &
                                            "2. Load tests in accordance with Section 1810.3.3.1.2, regardless of the load supported by the element." & vbNewLine &
                                            "The design and installation of the deep foundations shall be under the direct supervision of a registered design professional knowledgeable in the field of soil mechanics and deep foundations who shall submit a report to the building official statting that the elements as installed satisfy the design criteria."
            PILESTR.Add(MyPILESTR)

            MyPILESTR = New PileSTR_FactorCase(MyU)
            ' External steel in tension over six install types at 0.35 capped at 16; type 2 is
            ' limited to normal driving by the default PileDrivingConditions.
            MyPILESTR.Describe = "Other pipes, tubes, or micropiles"
            MyPILESTR.PileType.Add(3)
            MyPILESTR.PileType.Add(2)
            MyPILESTR.PileType.Add(5)
            MyPILESTR.PileType.Add(6)
            MyPILESTR.PileType.Add(1)
            MyPILESTR.PileType.Add(4)

            MyPILESTR.UnitSystem = 1
            MyPILESTR.LoadingType = PileSTR_FactorCase.LoadType_Tension
            MyPILESTR.MaterialType.Add(2)
            MyPILESTR.HasMaxFy = False
            MyPILESTR.alpha_MAT = 0.35
            MyPILESTR.HasMinFy = False
            MyPILESTR.HasMaxFyALL = -1
            MyPILESTR.MaxFyALL = 16
            PILESTR.Add(MyPILESTR)
            MyPILESTR = New PileSTR_FactorCase(MyU)
            ' Helical piles in tension: external steel at 0.6 with no cap.
            MyPILESTR.Describe = "Helical piles"
            MyPILESTR.PileType.Add(-1)
            MyPILESTR.UnitSystem = 1
            MyPILESTR.LoadingType = PileSTR_FactorCase.LoadType_Tension
            MyPILESTR.MaterialType.Add(2)
            MyPILESTR.HasMaxFy = False
            MyPILESTR.alpha_MAT = 0.6
            MyPILESTR.HasMinFy = False
            MyPILESTR.HasMaxFyALL = 0
            PILESTR.Add(MyPILESTR)

        End Sub
#End Region

        ''' <summary>
        ''' Returns the governing factored stress for one material under this code. Every row in
        ''' PILESTR that IsApplicable accepts goes through Return_Fy, and the smallest result is
        ''' kept. If no row applies the result is 0. Example: Fy 36 with two applicable rows giving
        ''' 18 and 12.6 returns 12.6. HasExtCasingB must be passed here, while ReturnDesignAlpha
        ''' makes it optional.
        ''' </summary>
        Public Function ReturnDesignFy_Material(ByRef LoadType As Integer, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef Fy As Double, ByRef H As MOD_PILE_DEEPFND.Helical_Pile, ByRef MyDIAM As Double, ByRef MyPileMat As Integer, ByRef HasExtCasingB As Boolean) As Double
            ' Starting from Fy means the result can never exceed the unfactored stress, even if a
            ' row's factor were above 1.
            ReturnDesignFy_Material = Fy
            Dim IsApplicableToOneOrMoreMat As Boolean
            Dim MyResistanceFactor As Double = 1
            ' With an empty PILESTR the loop is skipped and the flag stays False, so the function
            ' returns 0.
            If (PILESTR.Count > 0) Then
                For i = 0 To PILESTR.Count - 1
                    If PILESTR(i).IsApplicable(H, LoadType, MyDIAM, MyI, MyPileMat, HasExtCasingB) = True Then
                        Dim MyFY = PILESTR(i).Return_Fy(Fy, MyI)
                        ' Taking the minimum means adding a row can only lower the result, or turn
                        ' a 0 result into a positive one.
                        ReturnDesignFy_Material = Math.Min(ReturnDesignFy_Material, MyFY)
                        IsApplicableToOneOrMoreMat = True
                    End If
                Next
            End If
            ' This sets 0 when no row covers the pile, load type and material, marking that the
            ' material has no listed factor.
            If IsApplicableToOneOrMoreMat = False Then
                ReturnDesignFy_Material = 0.0
            End If
        End Function


        ''' <summary>
        ''' Returns the governing factor as a ratio to Fy: the smallest Return_Fy / Fy over
        ''' applicable rows, starting at 1.0. Unlike ReturnDesignFy_Material, it returns 1.0 rather
        ''' than 0 when no row applies. Fy must be nonzero for the ratio to be meaningful.
        ''' HasExtCasingB defaults to False, so casing-required rows are skipped unless the caller
        ''' passes True.
        ''' </summary>
        Public Function ReturnDesignAlpha(ByRef LoadType As Integer, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef Fy As Double, ByRef H As MOD_PILE_DEEPFND.Helical_Pile, ByRef MyDIAM As Double, ByRef MyPileMat As Integer, Optional ByRef HasExtCasingB As Boolean = False) As Double
            ReturnDesignAlpha = 1.0
            Dim MyResistanceFactor As Double = 1
            If (PILESTR.Count > 0) Then
                For i = 0 To PILESTR.Count - 1
                    If PILESTR(i).IsApplicable(H, LoadType, MyDIAM, MyI, MyPileMat, HasExtCasingB) = True Then
                        Dim MyFY = PILESTR(i).Return_Fy(Fy, MyI)
                        ' Because Return_Fy applies caps, the ratio depends on Fy. A row with 0.35
                        ' capped at 16 gives 14 / 40 = 0.35 at Fy 40, but 16 / 60 ≈ 0.267 at Fy 60
                        ' (21 capped to 16).
                        ReturnDesignAlpha = Math.Min(MyFY / Fy, ReturnDesignAlpha)
                    End If
                Next
            End If
        End Function

    End Class
    ''' <summary>
    ''' Plain data record for EQ_REQ; it has no methods.
    ''' </summary>
    Public Class SeismicMinPercentages_RC
        Public Describe As String
        Public HasMinRpercent As Boolean
        Public MinRpercent As Double
        Public HasMinRpercent_Seismic As Boolean

    End Class
    ''' <summary>
    ''' One row of a code table. IsApplicable decides from LoadingType, PileType,
    ''' PileDrivingConditions, MustHaveExtCasing, MaterialType and the size bounds whether the row
    ''' covers a pile. Return_Fy then computes from alpha_MAT and the optional caps the stress it
    ''' allows. Empty PileType or MustHaveExtCasing lists impose no restriction, but an empty
    ''' MaterialType list means the row never applies.
    ''' </summary>
    Public Class PileSTR_FactorCase
        Public Describe As String
        Public DetailRequirements As String
        ''' <summary>
        ''' Install-method keys compared with Helical_Pile.PileInstallMethod; 0 means any method,
        ''' and -1 marks helical piles.
        ''' </summary>
        Public PileType As New List(Of Integer)
        Public PileShape As New List(Of Integer)
        ''' <summary>
        ''' Compared with the pile's PileDriveConditions only when its install method is 2 and
        ''' PileType contains 2. The default 0 equals PileDriving_Normal.
        ''' </summary>
        Public PileDrivingConditions As Integer
        ''' <summary>
        ''' One of the LoadType_ constants; LoadType_ALL (0) matches every requested load type.
        ''' </summary>
        Public LoadingType As Integer
        Public MaterialType As New List(Of Integer)
        Public UnitSystem As Integer
        ''' <summary>
        ''' The multiplier applied in Return_Fy after the MaxFy/MinFy steps and before the MaxFyALL
        ''' cap.
        ''' </summary>
        Public alpha_MAT As Double
        Public HasMaxFy As Boolean
        Public HasMinFy As Boolean
        Public MaxFy As Double
        Public MinFy As Double
        Public alpha_fpc As Double
        ''' <summary>
        ''' A Double used as an on/off flag: any nonzero value enables the MaxFyALL cap. The setters
        ''' use -1 for on and 0 for off.
        ''' </summary>
        Public HasMaxFyALL As Double
        Public MaxFyALL As Double
        ''' <summary>
        ''' Diameter bounds are in this row's UnitSystem. The minimum is exclusive and the maximum
        ''' inclusive.
        ''' </summary>
        Public AppliesToMaxSize As Boolean
        Public MaxPileSize As Double
        Public AppliesToMinSize As Boolean
        Public MinPileSize As Double
        Public Const LoadType_Tension As Integer = -1
        Public Const LoadType_ALL As Integer = 0
        Public Const LoadType_Comp As Integer = 1
        Public Const LoadType_CombinedMN As Integer = 2
        Public Const PileDriving_Normal As Integer = 0
        Public Const PileDriving_Good As Integer = 1
        Public Const PileDriving_Severe As Integer = 2
        Public AppliesToMinCasingSize As Boolean
        Public MinCasignSize As Double
        Public ConsiderExternalCasingStrength As Boolean
        Public AppliesMinRatioFyToFc As Boolean
        Public MinRatioExtFyToFc As Double
        Public LoadTestToBePerformed As Boolean
        Public MustHaveExtCasing As New List(Of Integer)
        ''' <summary>
        ''' These are instance fields, not constants, but their initial values 0, 1 and 2 are what
        ''' the MustHaveExtCasing entries are compared against in IsApplicable.
        ''' </summary>
        Public Casing_DoesNotMatter As Integer = 0
        Public Casing_Required As Integer = 1  ' case 1810.5.2
        Public Casing_MustNotBePresent As Integer = 2  'case other
        Public MustBeFilled As New List(Of Integer)
        ''' <summary>
        ''' The same values, 0, 1 and 2, as the Casing_ fields.
        ''' </summary>
        Public Concrete_DoesNotMatter As Integer = 0
        Public Concrete_Required As Integer = 1  ' case 1810.5.2
        Public Concrete_MustNotBePresent As Integer = 2  'case other
        Public ConsiderNetSteel As Boolean
        Public SteelReduction As Double
        ''' <summary>
        ''' Stores MyU; every setter in PileResistanceSTR then overwrites UnitSystem with 1.
        ''' </summary>
        Public Sub New(ByRef MyU As Integer)
            UnitSystem = MyU
        End Sub
        ''' <summary>
        ''' Tests load type, casing, install type, driving condition, material and diameter in that
        ''' order, and returns False at the first test that fails. If every test passes, the initial
        ''' True stands.
        ''' </summary>
        Public Function IsApplicable(ByRef H As Helical_Pile,
                                     ByRef MyLoadType As Integer, ByRef MyDIAM As Double, ByRef MyI As ProjectInformation, ByRef MyMatType As Integer, ByRef HasCasingB As Boolean) As Boolean
            IsApplicable = True
            ' A tension request (-1) skips compression rows (1) but keeps LoadType_ALL rows.
            If LoadingType <> LoadType_ALL Then
                If Not MyLoadType = LoadingType Then
                    IsApplicable = False
                    Exit Function
                End If

            End If
            ' With a casing, the list must contain Casing_Required and must not contain
            ' Casing_MustNotBePresent. Without one, it must contain Casing_MustNotBePresent and
            ' must not contain Casing_Required. A list holding Casing_DoesNotMatter passes either
            ' way, and an empty list skips the check.
            If MustHaveExtCasing.Count > 0 Then
                If MustHaveExtCasing.Contains(Casing_DoesNotMatter) Then
                ElseIf HasCasingB = True Then
                    If Not MustHaveExtCasing.Contains(Casing_Required) Then
                        IsApplicable = False
                        Exit Function

                    End If
                    If MustHaveExtCasing.Contains(Casing_MustNotBePresent) Then
                        IsApplicable = False
                        Exit Function
                    End If
                Else

                    If MustHaveExtCasing.Contains(Casing_Required) Then
                        IsApplicable = False
                        Exit Function
                    End If
                    If Not MustHaveExtCasing.Contains(Casing_MustNotBePresent) Then
                        IsApplicable = False
                        Exit Function

                    End If

                End If

            End If

            ' PileType 0 matches any pile. Otherwise a helical pile matches only -1, and a
            ' non-helical pile must have its PileInstallMethod in the list. An empty list skips
            ' the check.
            If (PileType.Count > 0) Then
                If PileType.Contains(0) Then
                ElseIf H.isHelical = True Then
                    If PileType.Contains(-1) Then
                    Else
                        IsApplicable = False
                        Exit Function
                    End If
                ElseIf PileType.Contains(H.PileInstallMethod) Then
                ElseIf Not PileType.Contains(H.PileInstallMethod) Then
                    IsApplicable = False
                    Exit Function
                End If
            End If
            ' The driving condition is tested only for install method 2 and only on rows whose
            ' PileType contains 2, so a row listing only 0 is not filtered here.
            If H.PileInstallMethod = 2 Then
                If PileType.Contains(2) Then
                    If Not H.PileDriveConditions = PileDrivingConditions Then
                        IsApplicable = False
                        Exit Function
                    End If
                End If
            End If
            ' A material mismatch sets False without exiting. The size checks sit in the Else
            ' branch, so they run only for a matching material.
            If Not MaterialType.Contains(MyMatType) Then
                IsApplicable = False

            Else

                If H.isHelical = False Then
                    If PileShape.Count > 0 Then

                    End If
                End If
                If AppliesToMinSize Then
                    Dim MyMin As Double = MinPileSize
                    Dim MyVAL As Double = MyDIAM
                    ' The diameter is rescaled from the project's unit system into this row's
                    ' system using the D entries of UnitConvert. The tables are indexed by
                    ' UnitSystem - 1, so unit systems count from 1.
                    If Not MyI.UnitSystem = UnitSystem Then
                        MyVAL *= MOD_UnitConversions.UnitConvert(MyI.UnitSystem - 1).D / MOD_UnitConversions.UnitConvert(UnitSystem - 1).D

                    End If
                    ' The check is strict: a diameter equal to MinPileSize is rejected. This keeps
                    ' a max/min pair of rows at the same size from both applying.
                    If MyVAL <= MyMin Then
                        IsApplicable = False
                        Exit Function
                    End If
                End If
                If AppliesToMaxSize Then
                    Dim MyMax As Double = MaxPileSize
                    Dim MyVAL As Double = MyDIAM
                    If Not MyI.UnitSystem = UnitSystem Then
                        MyVAL *= MOD_UnitConversions.UnitConvert(MyI.UnitSystem - 1).D / MOD_UnitConversions.UnitConvert(UnitSystem - 1).D

                    End If
                    ' The check is inclusive: a diameter equal to MaxPileSize still passes.
                    If MyVAL > MyMax Then
                        IsApplicable = False
                    Else

                    End If
                Else
                End If
            End If

        End Function
        ''' <summary>
        ''' Computes the stress this row allows for material stress FyMAT. It applies the optional
        ''' MaxFy cap, then the optional MinFy zeroing, then multiplies by alpha_MAT, then applies
        ''' the optional MaxFyALL cap. Example: FyMAT 70, alpha 0.5 and MaxFyALL 32 give 35, cut to
        ''' 32.
        ''' </summary>
        Public Function Return_Fy(ByRef FyMAT As Double, ByRef MyI As ProjectInformation) As Double
            Return_Fy = FyMAT

            ' No row built in PileResistanceSTR sets HasMaxFy or HasMinFy to True, so for those
            ' tables only the alpha_MAT step and the MaxFyALL cap change the value.
            If HasMaxFy Then
                Dim MyMax = MaxFy
                If Not MyI.UnitSystem = UnitSystem Then
                    ' Before comparing, the cap is scaled by the ratio of the fc entry of this
                    ' row's unit table to that of the project's table.
                    MyMax *= MOD_UnitConversions.UnitConvert(UnitSystem - 1).fc / MOD_UnitConversions.UnitConvert(MyI.UnitSystem - 1).fc
                End If
                Return_Fy = Math.Min(Return_Fy, MyMax)

            End If
            If HasMinFy Then
                Dim MyVAL = Return_Fy
                If Not MyI.UnitSystem = UnitSystem Then
                    MyVAL *= MOD_UnitConversions.UnitConvert(UnitSystem - 1).fc / MOD_UnitConversions.UnitConvert(MyI.UnitSystem - 1).fc
                End If
                If Return_Fy < MyVAL Then
                    Return_Fy = 0
                End If
            End If
            ' The factor scales whatever the two earlier steps left, including a 0 from the MinFy
            ' step.
            Return_Fy *= alpha_MAT

            ' This cap limits the already-factored value, so alpha_MAT does not scale it. A row
            ' with cap 16 never returns more than 16 in its own units, whatever Fy is.
            If Not HasMaxFyALL = 0 Then
                Dim MyVAL = MaxFyALL
                If Not MyI.UnitSystem = UnitSystem Then
                    ' The cap is converted from this row's unit system into the project's, using
                    ' the same fc ratio as the MaxFy step.
                    MyVAL *= MOD_UnitConversions.UnitConvert(UnitSystem - 1).fc / MOD_UnitConversions.UnitConvert(MyI.UnitSystem - 1).fc
                End If
                Return_Fy = Math.Min(Return_Fy, MyVAL)
            End If

        End Function
    End Class
End Module
End Namespace
