Option Explicit On
Option Strict Off 'Converting double to int32 !!!
Imports System.Windows.Forms
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports DeepEx2014.InputOutput.TextFiles
Imports DeepEx2014.StructuresCS

Namespace DEEPEX2014
Partial Module MODsoils
    '-----------------------------------------

    Partial Public Class Soil
        ' -----------------------------------------------------------------------------------------------
        '                       NAME AND TYPE OF SOIL
        ' -----------------------------------------------------------------------------------------------
        Public Name As String
        ''' <summary>
        ''' Nothing until it is set through the constructor, GetNextTag via SetEmptyTags, or Clone
        ''' with CopyTags.
        ''' </summary>
        Public TAG As String
        ''' <summary>
        ''' -1 means the soil is not linked to a database record. SetNextDBIDNegative tests for this
        ''' exact value and replaces it with -2, -3 and so on.
        ''' </summary>
        Public DatabaseID As Integer = -1
        ''' <summary>
        ''' Also -1 until set. Clone copies it only together with DatabaseID, when CopyDatabaseIDS
        ''' is True.
        ''' </summary>
        Public ProjectID As Integer = -1
        Public Description As String


        ''' <summary>
        ''' Numeric code of the soil type
        ''' </summary>
        Public SoilType As Integer            ' 1, 2, 3, ... (standard soil types)
        ' --------------------------------------------------------------------------------------
        '                       NEW DECLARATION (23 October 2019)
        ' --------------------------------------------------------------------------------------
        Public RockStrengthModel As Integer  ' Criterio di resistenza rocce
        ''' <summary>
        ''' RockStrengthModel has no initializer, so a new soil starts at 0, which is
        ''' RockStrength_C_PHI.
        ''' </summary>
        Public Const RockStrength_C_PHI As Integer = 0             ' Resistenza Rocce basato su c-phi saturi e non saturi
        Public Const RockStrength_HoekBrown As Integer = 1         ' Resistenza Rocce basato su Hoek-Brown generico
        Public Const RockStrength_HoekBrownGSI_1997 As Integer = 2 ' Resistenza Rocce basato su Hoek-Brown GSI 1997
        Public Const RockStrength_HoekBrownGSI_2002 As Integer = 3 ' Resistenza Rocce basato su Hoek-Brown GSI 2002
        Public Const RockStrength_HoekBrownGSI_2018 As Integer = 4 ' Resistenza Rocce basato su Hoek-Brown GSI 2018

        ''' -----------------------------------------------------------------------------------------------
        '''                      BASIC PROPERTIES OF ALL SOILS
        ''' -----------------------------------------------------------------------------------------------

        ''' <summary>
        ''' define the shear resistance of this soil according to Mohr-Coulomb criterium
        ''' </summary>
        Public FR As Double        ' Friction Angle
        ''' <summary>
        ''' define the shear resistance of this soil under undrained conditions
        ''' </summary>
        Public FRu As Double    ' Friction Angle Undrained
        ''' <summary>
        ''' defines the dilatancy angle of the soil
        ''' </summary>
        Public yAngle As Double
        ''' <summary>
        ''' define the apparent cohesion of this soil 
        ''' </summary>
        Public c As Double        ' Cohesion
        ''' <summary>
        ''' defines the undrained shear strength as function of depth (alternative to c or FRu)
        ''' </summary>
        Public Su As Double        ' Undrained Shear Strength
        ''' <summary>
        ''' defines the saturated unit weight
        ''' </summary>
        Public gt As Double        ' Saturated Unit Weight
        ''' <summary>
        ''' defines the submerged unit weight
        ''' </summary>
        Public gd As Double        ' Submerged Unit Weight
        ''' <summary>
        ''' used in calibration and stochastic analyses
        ''' </summary>
        Public UseInVariation As Boolean = True
        ''' <summary>
        ''' Until it is assigned, this holds the default Color value, which equals Color.Empty.
        ''' </summary>
        Public Color As System.Drawing.Color

        ' -----------------------------------------------------------------------------------------------
        Public Kx As Double        ' Hydraulic Conductivity in X direction
        Public Kz As Double        ' Hydraulic Conductivity in Z direction
        ' -----------------------------------------------------------------------------------------------
        ' Veccchio modello: obsoleto
        Public GSI As Double
        Public Dhb As Double
        Public sci As Double
        Public mi As Double

        ' ---------------------------------------------------------------------------------------------------
        '               Nuovo modello dei parametri di Hoek-Brown per la rocca fratturata
        ' ---------------------------------------------------------------------------------------------------
        ' Generalizzato per includere sia HB1997 che HB2002
        Public m_HB, s_HB As Double
        ' ---------------------------------------------------------------------------------------------------

        Public Model As Integer


        ''' <summary>
        ''' true if the user specified a specific FEM model for this stratigraphy unit
        ''' </summary>
        Public userDefinedFEMmodel As Boolean = False

        ''' <summary>
        ''' define the soil model for numerical (finite element) analysis
        ''' </summary>
        Public FEMmodel As Integer        ' Modello FEM scelto

        ''' -----------------------------------------------------------------------------------------------
        '''                     UNDRAINED AND DRAINED LOADING CONDITIONS
        ''' -----------------------------------------------------------------------------------------------

        Public IsDrained As Boolean
        Public IsUndrained As Boolean
        ''' <summary>
        ''' The default of 1 equals undrainedType_B.
        ''' </summary>
        Public UnDrainedType As Integer = 1 'flag in order to decide if the undrained resistance should be under Eff. stress analysis or total cohesion... depending on other detail in the user interface

        'TYPE numeric code used as Index:
        Public Const undrainedType_A As Integer = 0
        Public Const undrainedType_B As Integer = 1

        ''' -----------------------------------------------------------------------------------------------
        '''                       DEFORMABILITY PARAMETERS (FEM Analyses)
        ''' -----------------------------------------------------------------------------------------------

        ''' <summary>
        ''' initial soil stiffness modulus [MPa]
        ''' </summary>
        Public E As Double      'Young's modulus
        ''' <summary>
        ''' stiffness modulus in undrained conditions
        ''' </summary>
        Public Eu As Double     'Undrained Young's modulus
        Public m As Double      'modulus exponent
        ''' <summary>
        ''' drained Poinsson's coefficient
        ''' </summary>
        Public v As Double      'Poinsson's coeff
        ''' <summary>
        ''' undrained Poinsson's coefficient
        ''' </summary>
        Public vur As Double = 0.2    'Undrained Poinsson's coeff (or Er/E)
        ''' <summary>
        ''' reference pressure for stiffness modulus calculations
        ''' </summary>
        Public Pref As Double
        ''' <summary>
        ''' fator for the initial stiffness in the tangent determination
        ''' </summary>
        Public RFhs As Double = 0.9
        Public Eoed As Double   'Edometric Modulus calculated from Soil Index parameters
        Public Cv As Double     'Coefficient of soil Consolidation over Vertical direction
        Public Ch As Double     'Coefficient of soil Consolidation over Horizontal direction
        Public Cc As Double     'Compression Index
        Public Cr As Double 'Recompression Index
        ' Per tutti i materiali rocciosi --------------------------------
        Public e0 As Double     'Void Ratio

        Public kReese As Double ' Rigidezza nell'analisi P-Y
        ''' <summary>
        ''' deformation at failure under the 50% of the maximum deviator stress 
        ''' </summary>
        Public e50 As Double    ' % di deformazione al 50% della tensione di Rottura
        Public f As Double      'rapporto di rigidezza tra carico iniziale e carico finale

        ''' -----------------------------------------------------------------------------------------------
        '''                     SOIL SPECIFIC DEFORMABILITY PARAMETERS 
        ''' -----------------------------------------------------------------------------------------------
        ' ---------------------------- Molle non lineari per Muri e Palancole -------------------------------

        Public SpringType As Integer  ' = -1 Automatico,  = 0 Specificato manualmente dal programatore
        ' --------------------------------------------------------------------------------------------------------
        '                       Molle per COESIONE discontinua non drenata (RESIDUAE): taglio NETTO
        ' --------------------------------------------------------------------------------------------------------
        ' VECCHIO MODELLO
        Public nOCR As Double
        Public KoNC As Double
        'using Brinch Hansen:
        ' Molle Attive e Passive
        Public KaCV, KpCV, KaP, KpP, Kwu, rEur As Double
        ' --------------------------------------------------------------------------------------------------------
        '                                MODELLO di Young's 1966
        ' --------------------------------------------------------------------------------------------------------
        Public SimpleClayType As Integer 'Fanghiglia (0) o argilla compatta (1)
        Public Coefv As Double
        Public Coefh As Double
        Public Pa As Double

        ' --------------------------------------------------------------------------------------------------------
        '                                MODELLO di Schmertmann 1970
        ' --------------------------------------------------------------------------------------------------------
        Public rKur As Double

        ''' -----------------------------------------------------------------------------------------------
        '''                       Use Other Geotechnical Soli Tests in deformability
        ''' -----------------------------------------------------------------------------------------------
        ' ------------------ Standard Penetration Test --------------------------------------------------------
        Public nSPT As Double  ' 60% norm.ro colpi SPT = N60 (per i modelli in uso)

        ' -----------------------------------------------------------------------------------------------
        '                                     Uso della C.P.T.
        ' -----------------------------------------------------------------------------------------------
        Public qC As Double    'valore diretto resistenza di punta [MPa]
        Public qS As Double    'valore diretto resistenza attrito laterale [MPa]
        Public qNK As Double   ' valore diretto resistenza di punta corretto

        ''' <summary>
        '''  Miglioramento della modellazione del suolo attraverso il CPT (3 giugno 2017)
        ''' </summary>
        Public MinSh, MinK As Double

        ' --------------------------------------------------------------------------------------------------------
        '               Limiti di VARIABILITA' PER LE ANALISI PROBABILISTICHE
        ' --------------------------------------------------------------------------------------------------------

        '------------------------------------ Standard Deviation in analisi probabilistiche ------------------------------------ 
        Public STD_Fr As Double          ' Standard deviation
        Public STD_c As Double           ' Standard deviation
        Public STD_Su As Double           ' Standard deviation
        Public STD_E As Double          ' Standard deviation
        Public STD_mE As Double        ' Standard deviation
        Public STD_K As Double           ' Standard deviation
        Public STD_Kx As Double           ' Standard deviation, permeability in X
        Public STD_Kz As Double           ' Standard deviation, permeability in Z
        Public STD_Rur As Double         ' Standard deviation


        '------------------------------------ Minimum Standard Deviation in analisi probabilistiche -------------------------------
        Public LIMmD_Fr As Double        '  minimum Std.Dev to use 
        Public LIMmU_Fr As Double        '  maximum Std.Dev to use 
        '
        Public LIMmD_c As Double        '  minimum Std.Dev to use 
        Public LIMmU_c As Double        '  maximum Std.Dev to use 
        '
        Public LIMmD_Su As Double        '  minimum Std.Dev to use 
        Public LIMmU_Su As Double        '  maximum Std.Dev to use 
        '
        Public LIMmD_E As Double        '  minimum Std.Dev to use 
        Public LIMmU_E As Double        '  maximum Std.Dev to use 
        '
        Public LIMmD_K As Double        '  minimum Std.Dev to use 
        Public LIMmU_K As Double        '  maximum Std.Dev to use 
        '
        Public LIMmD_mE As Double       '  minimum Std.Dev to use 
        Public LIMmU_mE As Double       '  maximum Std.Dev to use 
        ' Nella riduzione delle resitenza residua mi serve il massimo valore e il minimo valore ammissibile ma non se  minore di 1 (solo se maggiore)
        Public LIMmL_Rur As Double         ' minimum value
        Public LIMmD_Rur As Double        '  maximum St. Dev. to use 
        Public LIMmU_Rur As Double        '  maximum St. Dev. to use 

        '' ---------------------------WAITING TO APPROVE OR REFUSE
        Public LIMmD_Kx As Double        '  minimum Std.Dev to use, permeability in X
        Public LIMmU_Kx As Double        '  maximum Std.Dev to use, permeability in X
        '
        Public LIMmD_Kz As Double        '  minimum Std.Dev to use, permeability in Z
        Public LIMmU_Kz As Double        '  maximum Std.Dev to use, permeability in Z
        '' --------------------------- END WAITING


        '------------------------------------ VARIABILITA' in analisi probabilistiche ------------------------------------ 
        Public VAR_FR As Boolean
        Public VAR_C As Boolean
        Public VAR_Su As Boolean
        Public VAR_E As Boolean
        Public VAR_K As Boolean
        Public VAR_mE As Boolean
        Public VAR_Rur As Boolean

        ' ---------------------------WAITING TO APPROVE OR REFUSE
        Public VAR_Kx As Boolean
        Public VAR_Kz As Boolean
        ' ---------------------------END WAITING

        ' ------------------------------ Variability in Percent -------------------------------------
        Public Use_Percentages As Boolean                'used or not the percentages switch


        ' -----------------------------------------------------------------------------------------------
        '                       INTERFACE FOR SOIL/STRUCTURE INTERACTION (in resistance)
        ' -----------------------------------------------------------------------------------------------
        Public Bond As Double                        ' interface area between soil and structure
        Public UseParatieResistance As Boolean       ' Use of Parity method following FHWA report 2015 - Only Paratie Solver operates with this solution


        ' -----------------------------------------------------------------------------------------------
        '                       GEOTECHNICAL TESTS SERIES
        ' -----------------------------------------------------------------------------------------------
        ' ---------------------------------  Standard Penetration Test ------------------------------------        
        ' ----------------------------------------------------------------------------------------------------
        Public N60 As Double
        Public D50 As Double                       ' Average grain distance of cohesionless soils
        ' -----------------------------------------------------------------------------------------------
        Public DR As Double
        Public SVeff As Double
        Public SVtot As Double
        Public PIindex As Double
        Public FRcv As Double
        Public FRpeak As Double
        Public OCR As Double


        ' ------------------------------------------------------------------------------------------
        ' ---------------------------------  Har Driving Hammer energy Method ------------------------------------
        Public nHammer As Double
        Public PL As Double
        Public Ks_Nails As Double
        Public BondNails As Double

        ' --------------------------------------------------------------------------------------------------------
        '                       Caratteristiche MECCANICHE supplementari (descrittive)
        ' --------------------------------------------------------------------------------------------------------
        Public D10 As Double        'D10 Diameter [mm]
        Public D30 As Double        'D30 Diameter [mm]
        Public D60 As Double        'D60 Diameter [mm]
        Public Cu As Double         'Power of Uniformity
        Public Ccc As Double        'Coefficiente curvatura
        Public eVoid As Double      'Void Ratio
        Public gSolids As Double    'Weigth of solids

        '' ------------------------------------------------------------------------
        '' ----------------- LIMITI di Atterberg per i terreni coesivi fine
        Public LLlimit As Double    ' Limite di liquidita
        Public PLlimit As Double    ' Limite di plasticita
        '' --------------------------------------------------------------------------------------------------------
        '' ----------------------------------- Interfaccia muro-terreno
        '' --------------------------------------------------------------------------------------------------------
        Public BondConcreteWalls As Double     ' Interfaccia muro-terreno in MPa
        ''' -----------------------------------------------------------------------------------------------
        '''                       MASSIMA PRESSIONE SOPPORTATA (per gallerie)
        ''' -----------------------------------------------------------------------------------------------
        Public pPRES_DRY As Double      ' stall pressure on dry soils
        Public pPRES_WET As Double       ' stall pressure on wet soils
        ' Pressione idrostatica massima e minima ... per singolo terreno
        ' --------------------------------------------------------------------------------------------------------
        Public UseClaySVEslope As Boolean   ' true = usato l'aumento di resistenza delle argille semi'consolidate
        Public SuStart As Double            'resistenza di partenza per la SVE
        Public fClaySVEslope As Double    'valore pendenza lineare per la SVE
        '' ---------------------------------------------------------------------------------------------
        '' ----------------------   PARAMETRI PIER 2d con PYCRIT
        '' ---------------------------------------------------------------------------------------------
        Public Go As Double             'modulo di deformazione del terreno a taglio in MPa
        Public g70 As Double            ' identico a go ma utilizzato nel modello MIn dEX
        Public qBearingULT As Double    ' pressione limite della piastra in Kpa (solo per PYCRIT)

        Public PYmodel As Integer   'modello per SLE PIER2d (=0 pycrit / =1 settari)
        Public PercentFines As Double
        Public WellGradedPercent As Double
        Public RatioErock_Side As Double
        Public RockQu As Double ' Roccia monoassiale 
        Public RQD As Double


        ''' ------------------------------------------------------------------------
        ''' ----------  Rock Properties for Strength
        ''' ------------------------------------------------------------------------
        Public Rock_JointsOpen As Boolean ' Giunti aperti o chiusi nel corpo roccioso
        Public UseStrainSoftening As Boolean
        Public RatioResidualReduce As Double
        Public ePeak As Double
        Public eResidual As Double
        Public RockQuality As Integer          ' =  0 None , >0 Q assegnato (1, 2, 3 ..)
        Public RockType As Integer
        Public RockJoint_Thickness As Double
        Public RockJoint_Spacing As Double
        Public RockExactType As Integer


        ''' ------------------------------------------------------------------------
        ''' ----------  Caratteristiche del Gravel
        ''' ------------------------------------------------------------------------
        Public PercentGravel As Double          ' Percentuale di gravel nelle sabbie pulite
        Public MC As Double                             ' Molecular Coefficient
        Public REC As Double                            ' Rounded Edge Coefficient
        Public eRF As Double
        Public rF As Double
        Public Krm As Double ' sabbie pulite (corpo granulare) con minima variazione della Rur
        Public SandCharacter As Integer = 0             ' valore riportato in INTEGER - 
        'leggere MODULE ENUMERATORI in MOD3_programEnum.vb

        '' --------------------------------------------------------------------------------------------------------
        ''      Known Soil Type (vale solo per le molle multilineari) 0 = Ignote / 1 = Sabbie / 2 = Argille 
        '' --------------------------------------------------------------------------------------------------------
        Public KnownSoilType As Integer = 0

        ''' ------------------------------------------------------------------------
        ''' ----------  MODELLIZZAZIONE DELL'ANISOTROPIA STRATIFICATA
        ''' ------------------------------------------------------------------------

        Public Const Anisotropy_Ignore As Integer = 0 ' anisotropy is not part of this soil
        Public Const Anisotropy_Ellipse As Integer = 1 ' anisotropy set by fixed ratio and angle
        Public Const Anisotropy_Discrete As Integer = 2 ' anisotropy is defined in layers (like a laminate)

        ''' <summary>
        ''' The defaults Anisotropy_Ignore, ratio 1 and angle 0 together describe equal strength in
        ''' every direction.
        ''' </summary>
        Public AnisotropyModel As Integer = Anisotropy_Ignore
        ''' <summary>
        ''' Largest over smallest Su, so it is at least 1 for positive strengths. With Su_min = 40
        ''' and a ratio of 1.5, Su_max = 40 × 1.5 = 60.
        ''' </summary>
        Public AnisotropyRatio As Double = 1 ' Su_max/Su_min
        Public AnisotropyAngle As Double = 0 ' Direzione dell'anistropia rispetto all'asse X, in sistema di riferimento (X-->, Z^) orario [°]
        ''' <summary>
        ''' Created with every soil, so the list is empty rather than Nothing when no layers are
        ''' defined. Clone copies it through CloneList.
        ''' </summary>
        Public AnistropyLayers As New List(Of StrengthAnisotropyLayer) ' eventuali strati per il modello "Discrete"

        ''' ------------------------------------------------------------------------
        ''' ----------  OTHER GEOTECHNICAL PROPERTIES
        ''' ------------------------------------------------------------------------
        Public ASTMcode As Integer = 0  ' ASTM Code for soil type. Possibile the first letter should be selected by the Stratigraphy

        ''' <summary>
        ''' method to describe the uncertainties in all moderk stochastic analyses
        ''' </summary>
        Public DistributionTypeGlobal As Integer = 0  ' normal distribution =0 , -1 = Log-normal (no negative values!) , =2 = Beta distribution 
        ''' <summary>
        ''' Type of stochastic distribution of "FR" terms
        ''' </summary>
        Public DistributionType_FR As Integer = -1 ' -1 --> Global value selected "DistributionTypeGlobal"  = 0 Normal, = Log Normal
        ''' <summary>
        ''' Like DistributionType_FR above, these default to -1, which lies outside DIST_NORMAL to
        ''' DIST_BETA (0 to 2). The default therefore never matches a chosen distribution.
        ''' </summary>
        Public DistributionType_C As Integer = -1 ' -1 --> Global value selected "DistributionTypeGlobal"  = 0 Normal, = Log Normal
        Public DistributionType_Su As Integer = -1 ' -1 --> Global value selected "DistributionTypeGlobal"  = 0 Normal, = Log Normal
        Public DistributionType_E As Integer = -1 ' -1 --> Global value selected "DistributionTypeGlobal"  = 0 Normal, = Log Normal
        Public DistributionType_K As Integer = -1 ' -1 --> Global value selected "DistributionTypeGlobal"  = 0 Normal, = Log Normal
        Public DistributionType_Kx As Integer = -1 ' -1 --> Global value selected "DistributionTypeGlobal"  = 0 Normal, = Log Normal
        Public DistributionType_Kz As Integer = -1 ' -1 --> Global value selected "DistributionTypeGlobal"  = 0 Normal, = Log Normal

        ' ----------------------------------------------------------------------------------------------------------
        ' ----------------------------------------------------------------------------------------------------------
        '                       SOIL PARAMETERS IN TAILINGS MODELS
        ' ----------------------------------------------------------------------------------------------------------

        Public TailingValues As MOD_TailingsSoilModels.TailingsParameters = New MOD_TailingsSoilModels.TailingsParameters

        ' ----------------------------------------------------------------------------------------------------------
        ' ----------------------------------------------------------------------------------------------------------
        '                                      UNSATURATED SOILs
        ' ----------------------------------------------------------------------------------------------------------

        Public HasUnsatParameters As Boolean = False
        ''' <summary>
        ''' Created with every soil, even while HasUnsatParameters is False, because Clone calls
        ''' UnsatValues.Clone unconditionally.
        ''' </summary>
        Public UnsatValues As MOD_UnsaturatedParameters.UnsatParameters = New MOD_UnsaturatedParameters.UnsatParameters

#Region "CONSTANT VALUES FOR THIS COMPLEX TYPE 'Soil'"

        Public Const DIST_NORMAL As Integer = 0 ' Type of stochastic distribution of terms
        Public Const DIST_LOGNORMAL As Integer = 1 ' Type of stochastic distribution of terms
        Public Const DIST_BETA As Integer = 2 ' Type of stochastic distribution of terms

        ''' <summary>
        ''' FEMmodel has no initializer, so a new soil starts at 0, which is FEMmodel_MC.
        ''' </summary>
        Public Const FEMmodel_MC As Integer = 0 ' Constitutive model of the soil
        Public Const FEMmodel_MCmodified As Integer = 1 ' Constitutive model of the soil
        Public Const FEMmodel_HS As Integer = 2 ' Constitutive model of the soil
        Public Const FEMmodel_HSsmall As Integer = 3 ' Constitutive model of the soil
        Public Const FEMmodel_HoekBrown As Integer = 4 ' Constitutive model of the soil
        Public Const FEMmodel_DruckerPrager As Integer = 5 ' Constitutive model of the soil
        Public Const FEMmodel_MatsuokaNakai As Integer = 6 ' Da inserire sotto (sistemare definizione!)...
        Public Const FEMmodel_HardeningOpt As Integer = 7
        Public Const FEMmodel_BoundingSurface As Integer = 8
        Public Const FEMmodel_NorSand As Integer = 9
        Public Const FEMmodel_Combined_BS_NS As Integer = 10

#End Region

#Region "SOIL ASTM NAME as UNIQUE ID"

        ''' <summary>
        ''' 0 is also the initial value of ASTMcode, so a new soil reads as "Not Defined".
        ''' </summary>
        Public Const ASTMcode_NotDefined As Integer = 0

        ''' <summary>
        ''' Codes run from 1 to 66 without gaps, grouped by group symbol. ASTMcode holds these
        ''' numbers, so renumbering a constant changes the meaning of values already stored in
        ''' ASTMcode.
        ''' </summary>
        Public Const ASTMcode_CH As Integer = 1
        Public Const ASTMcode_CH_w_gravel As Integer = 2
        Public Const ASTMcode_CH_w_sand As Integer = 3
        Public Const ASTMcode_CH_gravelly As Integer = 4
        Public Const ASTMcode_CH_gravelly_w_sand As Integer = 5
        Public Const ASTMcode_CH_sandy As Integer = 6
        Public Const ASTMcode_CH_sandy_w_gravel As Integer = 7

        Public Const ASTMcode_CL As Integer = 8
        Public Const ASTMcode_CL_w_gravel As Integer = 9
        Public Const ASTMcode_CL_w_sand As Integer = 10
        Public Const ASTMcode_CL_gravelly As Integer = 11
        Public Const ASTMcode_CL_gravelly_w_sand As Integer = 12
        Public Const ASTMcode_CL_sandy As Integer = 13
        Public Const ASTMcode_CL_sandy_w_gravel As Integer = 14

        Public Const ASTMcode_GC As Integer = 15
        Public Const ASTMcode_GC_w_sand As Integer = 16

        Public Const ASTMcode_GM As Integer = 17
        Public Const ASTMcode_GM_w_sand As Integer = 18

        Public Const ASTMcode_GP As Integer = 19
        Public Const ASTMcode_GP_w_sand As Integer = 20

        Public Const ASTMcode_GP_GC As Integer = 21
        Public Const ASTMcode_GP_GC_w_sand As Integer = 22

        Public Const ASTMcode_GP_GM As Integer = 23
        Public Const ASTMcode_GP_GM_w_sand As Integer = 24

        Public Const ASTMcode_GW As Integer = 25
        Public Const ASTMcode_GW_w_sand As Integer = 26

        Public Const ASTMcode_GW_GC As Integer = 27
        Public Const ASTMcode_GW_GC_w_sand As Integer = 28

        Public Const ASTMcode_GW_GM_w_silt As Integer = 29
        Public Const ASTMcode_GW_GM_w_silt_and_sand As Integer = 30

        Public Const ASTMcode_MH As Integer = 31
        Public Const ASTMcode_MH_w_gravel As Integer = 32
        Public Const ASTMcode_MH_w_sand As Integer = 33
        Public Const ASTMcode_MH_gravelly As Integer = 34
        Public Const ASTMcode_MH_gravelly_w_sand As Integer = 35
        Public Const ASTMcode_MH_sandy As Integer = 36
        Public Const ASTMcode_MH_sandy_w_gravel As Integer = 37

        Public Const ASTMcode_ML As Integer = 38
        Public Const ASTMcode_ML_w_gravel As Integer = 39
        Public Const ASTMcode_ML_w_sand As Integer = 40
        Public Const ASTMcode_ML_gravelly As Integer = 41
        Public Const ASTMcode_ML_gravelly_w_sand As Integer = 42
        Public Const ASTMcode_ML_sandy As Integer = 43
        Public Const ASTMcode_ML_sandy_w_gravel As Integer = 44

        Public Const ASTMcode_OL_OH As Integer = 45
        Public Const ASTMcode_OL_OH_w_gravel As Integer = 46
        Public Const ASTMcode_OL_OH_gravelly As Integer = 47
        Public Const ASTMcode_OL_OH_gravelly_w_sand As Integer = 48
        Public Const ASTMcode_OL_OH_sandy As Integer = 49
        Public Const ASTMcode_OL_OH_sandy_w_gravel As Integer = 50

        Public Const ASTMcode_SC As Integer = 51
        Public Const ASTMcode_SC_w_gravel As Integer = 52

        Public Const ASTMcode_SM As Integer = 53
        Public Const ASTMcode_SM_w_gravel As Integer = 54

        Public Const ASTMcode_SP As Integer = 55
        Public Const ASTMcode_SP_w_gravel As Integer = 56

        Public Const ASTMcode_SP_SC As Integer = 57
        Public Const ASTMcode_SP_SC_w_gravel As Integer = 58

        Public Const ASTMcode_SP_SM As Integer = 59
        Public Const ASTMcode_SP_SM_w_gravel As Integer = 60

        Public Const ASTMcode_SW As Integer = 61
        Public Const ASTMcode_SW_w_gravel As Integer = 62

        Public Const ASTMcode_SW_SC As Integer = 63
        Public Const ASTMcode_SW_SC_w_gravel As Integer = 64

        Public Const ASTMcode_SW_SM As Integer = 65
        Public Const ASTMcode_SW_SM_w_gravel As Integer = 66


        ''' <summary>
        ''' Returns only the group symbol and its qualifiers. For example, ASTMcode_GP_GM_w_sand
        ''' (24) gives "GP-GM w sand", while ASTMcodeDescription gives the long name for the same
        ''' number.
        ''' </summary>
        Public Shared Function GetASTMcode(codeValue As Integer) As String

            Select Case codeValue

                Case ASTMcode_NotDefined : Return "Not Defined"
                Case ASTMcode_CH : Return "CH"
                Case ASTMcode_CH_w_gravel : Return "CH w gravel"
                Case ASTMcode_CH_w_sand : Return "CH w sand"
                Case ASTMcode_CH_gravelly : Return "CH, gravelly"
                Case ASTMcode_CH_gravelly_w_sand : Return "CH, gravelly w sand"
                Case ASTMcode_CH_sandy : Return "CH, sandy"
                Case ASTMcode_CH_sandy_w_gravel : Return "CH, sandy w gravel"
                Case ASTMcode_CL : Return "CL"
                Case ASTMcode_CL_w_gravel : Return "CL w gravel"
                Case ASTMcode_CL_w_sand : Return "CL w sand"
                Case ASTMcode_CL_gravelly : Return "CL, gravelly"
                Case ASTMcode_CL_gravelly_w_sand : Return "CL, gravelly w sand"
                Case ASTMcode_CL_sandy : Return "CL, sandy"
                Case ASTMcode_CL_sandy_w_gravel : Return "CL, sandy w gravel"
                Case ASTMcode_GC : Return "GC"
                Case ASTMcode_GC_w_sand : Return "GC w sand"
                Case ASTMcode_GM : Return "GM"
                Case ASTMcode_GM_w_sand : Return "GM w sand"
                Case ASTMcode_GP : Return "GP"
                Case ASTMcode_GP_w_sand : Return "GP w sand"
                Case ASTMcode_GP_GC : Return "GP-GC"
                Case ASTMcode_GP_GC_w_sand : Return "GP-GC w sand"
                Case ASTMcode_GP_GM : Return "GP-GM"
                Case ASTMcode_GP_GM_w_sand : Return "GP-GM w sand"
                Case ASTMcode_GW : Return "GW"
                Case ASTMcode_GW_w_sand : Return "GW w sand"
                Case ASTMcode_GW_GC : Return "GW-GC"
                Case ASTMcode_GW_GC_w_sand : Return "GW-GC w sand"
                Case ASTMcode_GW_GM_w_silt : Return "GW-GM w silt"
                Case ASTMcode_GW_GM_w_silt_and_sand : Return "GW-GM w silt and sand"
                Case ASTMcode_MH : Return "MH"
                Case ASTMcode_MH_w_gravel : Return "MH w gravel"
                Case ASTMcode_MH_w_sand : Return "MH w sand"
                Case ASTMcode_MH_gravelly : Return "MH, gravelly"
                Case ASTMcode_MH_gravelly_w_sand : Return "MH, gravelly w sand"
                Case ASTMcode_MH_sandy : Return "MH, sandy"
                Case ASTMcode_MH_sandy_w_gravel : Return "MH, sandy w gravel"
                Case ASTMcode_ML : Return "ML"
                Case ASTMcode_ML_w_gravel : Return "ML w gravel"
                Case ASTMcode_ML_w_sand : Return "ML w sand"
                Case ASTMcode_ML_gravelly : Return "ML, gravelly"
                Case ASTMcode_ML_gravelly_w_sand : Return "ML, gravelly w sand"
                Case ASTMcode_ML_sandy : Return "ML, sandy"
                Case ASTMcode_ML_sandy_w_gravel : Return "ML, sandy w gravel"
                Case ASTMcode_OL_OH : Return "OL/OH"
                Case ASTMcode_OL_OH_w_gravel : Return "OL/OH w gravel"
                Case ASTMcode_OL_OH_gravelly : Return "OL/OH, gravelly"
                Case ASTMcode_OL_OH_gravelly_w_sand : Return "OL/OH, gravelly w sand"
                Case ASTMcode_OL_OH_sandy : Return "OL/OH, sandy"
                Case ASTMcode_OL_OH_sandy_w_gravel : Return "OL/OH, sandy w gravel"
                Case ASTMcode_SC : Return "SC"
                Case ASTMcode_SC_w_gravel : Return "SC w gravel"
                Case ASTMcode_SM : Return "SM"
                Case ASTMcode_SM_w_gravel : Return "SM w gravel"
                Case ASTMcode_SP : Return "SP"
                Case ASTMcode_SP_w_gravel : Return "SP w gravel"
                Case ASTMcode_SP_SC : Return "SP-SC"
                Case ASTMcode_SP_SC_w_gravel : Return "SP-SC w gravel"
                Case ASTMcode_SP_SM : Return "SP-SM"
                Case ASTMcode_SP_SM_w_gravel : Return "SP-SM w gravel"
                Case ASTMcode_SW : Return "SW"
                Case ASTMcode_SW_w_gravel : Return "SW w gravel"
                Case ASTMcode_SW_SC : Return "SW-SC"
                Case ASTMcode_SW_SC_w_gravel : Return "SW-SC w gravel"
                Case ASTMcode_SW_SM : Return "SW-SM"
                Case ASTMcode_SW_SM_w_gravel : Return "SW-SM w gravel"

                ' Any number outside 0 to 66 returns "Unknown" instead of raising an error.
                Case Else : Return "Unknown"

            End Select

        End Function
        ''' <summary>
        ''' Must have a case for every number that GetASTMcode handles. A code added to one function
        ''' and not the other shows as "Unknown" in the one that lacks it.
        ''' </summary>
        Public Shared Function ASTMcodeDescription(codeValue As Integer) As String

            Select Case codeValue

                Case ASTMcode_NotDefined : Return "Not Defined"
                Case ASTMcode_CH : Return "CH: Fat CLAY"
                Case ASTMcode_CH_w_gravel : Return "CH: FAT Clay with Gravel"
                Case ASTMcode_CH_w_sand : Return "CH: Fat CLAY with Sand"
                Case ASTMcode_CH_gravelly : Return "CH: Gravelly Fat CLAY"
                Case ASTMcode_CH_gravelly_w_sand : Return "CH: Gravelly Fat CLAY with Sand"
                Case ASTMcode_CH_sandy : Return "CH: Sandy Fat CLAY"
                Case ASTMcode_CH_sandy_w_gravel : Return "CH: Sandy Fat CLAY with Gravel"
                Case ASTMcode_CL : Return "CL: Lean CLAY"
                Case ASTMcode_CL_w_gravel : Return "CL: Lean CLAY with Gravel"
                Case ASTMcode_CL_w_sand : Return "CL: Lean CLAY with Sand"
                Case ASTMcode_CL_gravelly : Return "CL: Gravelly Lean CLAY"
                Case ASTMcode_CL_gravelly_w_sand : Return "CL: Gravelly Lean CLAY with Sand"
                Case ASTMcode_CL_sandy : Return "CL: Sandy Lean CLAY"
                Case ASTMcode_CL_sandy_w_gravel : Return "CL: Sandy Lean CLAY with Gravel"
                Case ASTMcode_GC : Return "GC: Clayey GRAVEL"
                Case ASTMcode_GC_w_sand : Return "GC: Clayey GRAVEL with Sand"
                Case ASTMcode_GM : Return "GM: Silty GRAVEL"
                Case ASTMcode_GM_w_sand : Return "GM: Silty GRAVEL with Sand"
                Case ASTMcode_GP : Return "GP: Poorly Graded GRAVEL"
                Case ASTMcode_GP_w_sand : Return "GP: Poorly Graded GRAVEL with Sand"
                Case ASTMcode_GP_GC : Return "GP-GC: Poorly Graded GRAVEL with Clay"
                Case ASTMcode_GP_GC_w_sand : Return "GP-GC: Poorly Graded GRAVEL with Clay and Sand"
                Case ASTMcode_GP_GM : Return "GP-GM: Poorly Graded GRAVEL with Silt"
                Case ASTMcode_GP_GM_w_sand : Return "GP-GM: Poorly Graded GRAVEL with Silt and Sand"
                Case ASTMcode_GW : Return "GW: Well-Graded GRAVEL"
                Case ASTMcode_GW_w_sand : Return "GW: Well-Graded GRAVEL with Sand"
                Case ASTMcode_GW_GC : Return "GW-GC: Well-Graded GRAVEL with Clay"
                Case ASTMcode_GW_GC_w_sand : Return "GW-GC: Well-Graded GRAVEL with Clay and Sand"
                Case ASTMcode_GW_GM_w_silt : Return "GW-GM: Well-Graded GRAVEL with Silt"
                Case ASTMcode_GW_GM_w_silt_and_sand : Return "GW-GM: Well-Graded GRAVEL with Silt and Sand"
                Case ASTMcode_MH : Return "MH: Elastic SILT"
                Case ASTMcode_MH_w_gravel : Return "MH: Elastic SILT with Gravel"
                Case ASTMcode_MH_w_sand : Return "MH: Elastic SILT with Sand"
                Case ASTMcode_MH_gravelly : Return "MH: Gravelly Elastic SILT"
                Case ASTMcode_MH_gravelly_w_sand : Return "MH: Gravelly Elastic SILT with Sand"
                Case ASTMcode_MH_sandy : Return "MH: Sandy Elastic SILT"
                Case ASTMcode_MH_sandy_w_gravel : Return "MH: Sandy Elastic SILT with Gravel"
                Case ASTMcode_ML : Return "ML: SILT"
                Case ASTMcode_ML_w_gravel : Return "ML: SILT with Gravel"
                Case ASTMcode_ML_w_sand : Return "ML: SILT with Sand"
                Case ASTMcode_ML_gravelly : Return "ML: Gravelly SILT"
                Case ASTMcode_ML_gravelly_w_sand : Return "ML: Gravelly SILT with Sand"
                Case ASTMcode_ML_sandy : Return "ML: Sandy SILT"
                Case ASTMcode_ML_sandy_w_gravel : Return "ML: Sandy SILT with Gravel"
                Case ASTMcode_OL_OH : Return "OL/OH: ORGANIC SOIL"
                Case ASTMcode_OL_OH_w_gravel : Return "OL/OH: ORGANIC SOIL with Gravel"
                Case ASTMcode_OL_OH_gravelly : Return "OL/OH: Gravelly ORGANIC SOIL"
                Case ASTMcode_OL_OH_gravelly_w_sand : Return "OL/OH: Gravelly ORGANIC SOIL with Sand"
                Case ASTMcode_OL_OH_sandy : Return "OL/OH: Sandy ORGANIC SOIL"
                Case ASTMcode_OL_OH_sandy_w_gravel : Return "OL/OH: Sandy ORGANIC SOIL with Gravel"
                Case ASTMcode_SC : Return "SC: Clayey SAND"
                Case ASTMcode_SC_w_gravel : Return "SC: Clayey SAND with Gravel"
                Case ASTMcode_SM : Return "SM: Silty SAND"
                Case ASTMcode_SM_w_gravel : Return "SM: Silty SAND with Gravel"
                Case ASTMcode_SP : Return "SP: Poorly Graded SAND"
                Case ASTMcode_SP_w_gravel : Return "SP: Poorly Graded SAND with Gravel"
                Case ASTMcode_SP_SC : Return "SP-SC: Poorly Graded SAND with Clay"
                Case ASTMcode_SP_SC_w_gravel : Return "SP-SC: Poorly Graded SAND with Clay and Gravel"
                Case ASTMcode_SP_SM : Return "SP-SM: Poorly Graded SAND with Silt"
                Case ASTMcode_SP_SM_w_gravel : Return "SP-SM: Poorly Graded SAND with Silt and Gravel"
                Case ASTMcode_SW : Return "SW: Well-Graded SAND"
                Case ASTMcode_SW_w_gravel : Return "SW: Well-Graded SAND with Gravel"
                Case ASTMcode_SW_SC : Return "SW-SC: Well-Graded SAND with Clay"
                Case ASTMcode_SW_SC_w_gravel : Return "SW-SC: Well-Graded SAND with Clay and Gravel"
                Case ASTMcode_SW_SM : Return "SW-SM: Well-Graded SAND with Silt"
                Case ASTMcode_SW_SM_w_gravel : Return "SW-SM: Well-Graded SAND with Silt and Gravel"

                ' Same fallback as GetASTMcode: numbers outside 0 to 66 give "Unknown".
                Case Else : Return "Unknown"

            End Select

        End Function

#End Region

        ''' <summary>
        ''' Shared by all Soil instances in the process. NextItemTagCounter feeds GetNextTag and
        ''' NextSoilCounter feeds SetNextDBIDNegative. Both start at -1, and nothing shown here
        ''' resets them.
        ''' </summary>
        Public Shared NextItemTagCounter As Integer = -1
        Public Shared NextSoilCounter As Integer = -1


        ''' <summary>
        ''' With SetTag False, the default, TAG stays Nothing and no counter value is used.
        ''' </summary>
        Public Sub New(Optional SetTag As Boolean = False)
            If SetTag Then

                TAG = GetNextTag()

            End If
        End Sub
        ''' <summary>
        ''' Every call uses up one counter value, even if the tag is later discarded.
        ''' </summary>
        Public Shared Function GetNextTag() As String
            ' The counter is raised before it is used. From its starting value of -1 the first tag
            ' is "SOIL_0", then "SOIL_1", and so on.
            NextItemTagCounter = NextItemTagCounter + 1
            Return "SOIL_" & NextItemTagCounter
        End Function
        ''' <summary>
        ''' Only missing tags are filled in. The soils in the list are changed in place and the list
        ''' itself is not replaced.
        ''' </summary>
        Public Shared Sub SetEmptyTags(ByRef L As List(Of Soil))
            For Each item In L
                ' In Visual Basic a Nothing string compares equal to "", so unset tags and empty
                ' tags both get a new one. Non-empty tags are kept as they are, even when two
                ' soils share the same tag.
                If item.TAG = "" Then item.TAG = GetNextTag()
            Next
        End Sub
        ''' <summary>
        ''' Gives a soil without a database record its own negative DatabaseID from the shared
        ''' counter, so unsaved soils can be told apart from each other.
        ''' </summary>
        Public Sub SetNextDBIDNegative()
            ' Only a soil still at -1 receives an ID. Calling this again on the same soil leaves
            ' its ID unchanged, and any ID other than -1 is never overwritten.
            If Me.DatabaseID = -1 Then
                ' The counter is lowered before it is assigned. Starting from -1, the first soil
                ' gets -2, the next -3, and so on, so -1 itself is never handed out and keeps
                ' meaning "no database record".
                NextSoilCounter = NextSoilCounter - 1
                Me.DatabaseID = NextSoilCounter
            End If

        End Sub
        ''' <summary>
        ''' Resizes the list in place to hold indices 0 to n, much as ReDim Preserve does for an
        ''' array. Soils below the new end keep their place and their data, and s itself is not
        ''' replaced even though it is passed ByRef.
        ''' </summary>
        Public Shared Sub RedimPreserve(ByRef s As List(Of Soil), ByRef n As Integer, Optional SetTags As Boolean = False)

            ' Index of the current last item. An empty list gives -1, so n = -1 on an empty list
            ' changes nothing.
            Dim current As Integer = s.Count - 1
            ' n is the index of the last soil to keep, not a count, so the list ends up with n + 1
            ' items and n = -1 empties it. For example, with 3 soils n = 5 adds three new soils,
            ' and n = 0 keeps only the first one.
            If current > n Then
                ' Removal runs from the end backwards, so each RemoveAt index still points at an
                ' existing item. With 5 soils and n = 2, index 4 is removed first and then index
                ' 3.
                For index As Integer = current To n + 1 Step -1
                    s.RemoveAt(index)
                Next
            ElseIf current < n Then
                ' New soils are appended after the current last index, up to and including n. With
                ' 3 soils and n = 5, indices 3, 4 and 5 are created.
                For index As Integer = current + 1 To n
                    ' Each appended soil takes a tag from the shared counter only when SetTags is
                    ' True; otherwise its TAG stays Nothing. Soils that were already in the list
                    ' keep their tags either way.
                    s.Add(New Soil(SetTags))
                Next

            End If

        End Sub

        ''' <summary>
        ''' Create an identical soil.
        ''' </summary>
        ''' <param name="CopyDatabaseIDS">Copy the link to the original soild from the Database</param>
        ''' <returns></returns>
        Public Function Clone(Optional CopyDatabaseIDS As Boolean = False, Optional CopyTags As Boolean = False) As Soil
            ' The copy is built with SetTag False, so cloning never uses up a tag number. The copy
            ' gets a tag only through CopyTags or a later SetEmptyTags call.
            Dim output As New Soil(False)
            ' Each field is copied by its own assignment. A field added to Soil but not listed
            ' here comes out at its declared default in the copy.
            output.Name = Me.Name
            output.Description = Me.Description
            ' Without CopyTags the copy's TAG stays Nothing, so SetEmptyTags will later give it a
            ' fresh tag instead of a duplicate of this one.
            If CopyTags Then output.TAG = Me.TAG
            ' Without CopyDatabaseIDS the copy keeps DatabaseID and ProjectID at -1. It then
            ' counts as a soil with no database record, and SetNextDBIDNegative will give it an ID
            ' of its own.
            If CopyDatabaseIDS Then
                output.DatabaseID = Me.DatabaseID
                output.ProjectID = Me.ProjectID
            End If
            output.SoilType = Me.SoilType
            output.FR = Me.FR
            output.FRu = Me.FRu
            output.yAngle = Me.yAngle
            output.c = Me.c
            output.Su = Me.Su
            output.gt = Me.gt
            output.gd = Me.gd
            output.UseInVariation = Me.UseInVariation
            ' System.Drawing.Color is a structure, so the copy holds its own value.
            output.Color = Me.Color
            output.Kx = Me.Kx
            output.Kz = Me.Kz
            output.Model = Me.Model
            output.userDefinedFEMmodel = Me.userDefinedFEMmodel
            output.FEMmodel = Me.FEMmodel
            output.IsDrained = Me.IsDrained
            output.IsUndrained = Me.IsUndrained
            output.UnDrainedType = Me.UnDrainedType
            output.E = Me.E
            output.Eu = Me.Eu
            output.m = Me.m
            output.v = Me.v
            output.vur = Me.vur
            output.Pref = Me.Pref
            output.RFhs = Me.RFhs
            output.Eoed = Me.Eoed
            output.Cv = Me.Cv
            output.Ch = Me.Ch
            output.Cc = Me.Cc
            output.Cr = Me.Cr
            output.e0 = Me.e0
            output.GSI = Me.GSI
            output.Dhb = Me.Dhb
            output.sci = Me.sci
            output.mi = Me.mi
            output.kReese = Me.kReese
            output.e50 = Me.e50
            output.f = Me.f

            output.SpringType = Me.SpringType
            output.nOCR = Me.nOCR
            output.KoNC = Me.KoNC
            output.KaCV = Me.KaCV
            output.KpCV = Me.KpCV
            output.KaP = Me.KaP
            output.KpP = Me.KpP
            output.Kwu = Me.Kwu
            output.rEur = Me.rEur

            output.SimpleClayType = Me.SimpleClayType
            output.Coefv = Me.Coefv
            output.Coefh = Me.Coefh
            output.Pa = Me.Pa
            output.rKur = Me.rKur
            output.nSPT = Me.nSPT
            output.qC = Me.qC
            output.qS = Me.qS
            output.qNK = Me.qNK

            output.MinSh = Me.MinSh
            output.MinK = Me.MinK
            output.STD_Fr = Me.STD_Fr
            output.STD_c = Me.STD_c
            output.STD_Su = Me.STD_Su
            output.STD_E = Me.STD_E
            output.STD_mE = Me.STD_mE
            output.STD_K = Me.STD_K
            output.STD_Rur = Me.STD_Rur
            output.LIMmD_Fr = Me.LIMmD_Fr
            output.LIMmU_Fr = Me.LIMmU_Fr
            output.LIMmD_c = Me.LIMmD_c
            output.LIMmU_c = Me.LIMmU_c
            output.LIMmD_Su = Me.LIMmD_Su
            output.LIMmU_Su = Me.LIMmU_Su
            output.LIMmD_E = Me.LIMmD_E
            output.LIMmU_E = Me.LIMmU_E
            output.LIMmD_K = Me.LIMmD_K
            output.LIMmU_K = Me.LIMmU_K
            output.LIMmD_mE = Me.LIMmD_mE
            output.LIMmU_mE = Me.LIMmU_mE
            output.LIMmL_Rur = Me.LIMmL_Rur
            output.LIMmD_Rur = Me.LIMmD_Rur
            output.LIMmU_Rur = Me.LIMmU_Rur
            output.VAR_FR = Me.VAR_FR
            output.VAR_C = Me.VAR_C
            output.VAR_Su = Me.VAR_Su
            output.VAR_E = Me.VAR_E
            output.VAR_K = Me.VAR_K
            output.VAR_mE = Me.VAR_mE
            output.VAR_Rur = Me.VAR_Rur
            output.Use_Percentages = Me.Use_Percentages
            output.Bond = Me.Bond
            output.UseParatieResistance = Me.UseParatieResistance
            output.N60 = Me.N60
            output.D50 = Me.D50
            output.DR = Me.DR
            output.SVeff = Me.SVeff
            output.SVtot = Me.SVtot
            output.PIindex = Me.PIindex
            output.FRcv = Me.FRcv
            output.FRpeak = Me.FRpeak
            output.OCR = Me.OCR
            output.nHammer = Me.nHammer
            output.PL = Me.PL
            output.Ks_Nails = Me.Ks_Nails
            output.BondNails = Me.BondNails
            output.D10 = Me.D10
            output.D30 = Me.D30
            output.D60 = Me.D60
            output.Cu = Me.Cu
            output.Ccc = Me.Ccc
            output.eVoid = Me.eVoid
            output.gSolids = Me.gSolids
            output.LLlimit = Me.LLlimit
            output.PLlimit = Me.PLlimit
            output.BondConcreteWalls = Me.BondConcreteWalls
            output.pPRES_DRY = Me.pPRES_DRY
            output.pPRES_WET = Me.pPRES_WET
            output.UseClaySVEslope = Me.UseClaySVEslope
            output.SuStart = Me.SuStart
            output.fClaySVEslope = Me.fClaySVEslope

            output.Go = Me.Go
            output.g70 = Me.g70
            output.PYmodel = Me.PYmodel


            output.PercentFines = Me.PercentFines
            output.WellGradedPercent = Me.WellGradedPercent
            output.RatioErock_Side = Me.RatioErock_Side

            output.RockQu = Me.RockQu
            output.RQD = Me.RQD

            output.Rock_JointsOpen = Me.Rock_JointsOpen
            output.UseStrainSoftening = Me.UseStrainSoftening
            output.RatioResidualReduce = Me.RatioResidualReduce
            output.ePeak = Me.ePeak
            output.eResidual = Me.eResidual

            output.qBearingULT = Me.qBearingULT

            output.eRF = Me.eRF
            output.rF = Me.rF
            output.Krm = Me.Krm

            output.SandCharacter = Me.SandCharacter

            output.KnownSoilType = Me.KnownSoilType

            output.RockStrengthModel = Me.RockStrengthModel
            output.m_HB = Me.m_HB
            output.s_HB = Me.s_HB
            output.RockQuality = Me.RockQuality
            output.RockType = Me.RockType
            output.RockJoint_Thickness = Me.RockJoint_Thickness
            output.RockJoint_Spacing = Me.RockJoint_Spacing
            output.RockExactType = Me.RockExactType

            output.PercentGravel = Me.PercentGravel
            output.MC = Me.MC
            output.REC = Me.REC

            output.AnisotropyModel = Me.AnisotropyModel
            output.AnisotropyRatio = Me.AnisotropyRatio
            output.AnisotropyAngle = Me.AnisotropyAngle
            ' Taken from StrengthAnisotropyLayer.CloneList rather than assigned as
            ' Me.AnistropyLayers, which would leave both soils pointing at one list.
            output.AnistropyLayers = StrengthAnisotropyLayer.CloneList(Me.AnistropyLayers)

            output.ASTMcode = Me.ASTMcode

            output.DistributionTypeGlobal = Me.DistributionTypeGlobal
            output.DistributionType_FR = Me.DistributionType_FR
            output.DistributionType_C = Me.DistributionType_C
            output.DistributionType_Su = Me.DistributionType_Su
            output.DistributionType_E = Me.DistributionType_E
            output.DistributionType_K = Me.DistributionType_K
            output.DistributionType_Kx = Me.DistributionType_Kx
            output.DistributionType_Kz = Me.DistributionType_Kz

            output.VAR_Kx = Me.VAR_Kx
            output.VAR_Kz = Me.VAR_Kz
            output.LIMmD_Kx = Me.LIMmD_Kx
            output.LIMmU_Kx = Me.LIMmU_Kx
            output.LIMmD_Kz = Me.LIMmD_Kz
            output.LIMmU_Kz = Me.LIMmU_Kz
            output.STD_Kx = Me.STD_Kx
            output.STD_Kz = Me.STD_Kz

            ' TailingValues here and UnsatValues below are dereferenced without a Nothing check.
            ' Their field initializers create them, so a soil whose field has been set to Nothing
            ' makes Clone throw.
            output.TailingValues = Me.TailingValues.Clone
            output.HasUnsatParameters = Me.HasUnsatParameters
            output.UnsatValues = Me.UnsatValues.Clone

            Return output
        End Function

    End Class

End Module
End Namespace
