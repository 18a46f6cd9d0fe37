Imports GeometryLibNet

Namespace DEEPEX2014
Partial Module MOD_DeepEX_ReasonChoices
Partial Public Class ReasonChoices


    ''' <summary>
    ''' Pick an ITEM from existing list of options !
    ''' </summary>
    Public Const Item_From As Integer = -1000

    ''' <summary>
    ''' Pick a TO value for a defined ITEM !
    ''' </summary>
    Public Const Item_To As Integer = -999

    ''' <summary>
    ''' Item nothing
    ''' </summary>
    Public Const Item_Nothing As Integer = -1

    ''' <summary>
    ''' Perform Analysis and Design
    ''' </summary>
    Public Const Item_PerformAnalysis As Integer = -100

    ''' <summary>
    ''' Perform Slope Stability Analysis
    ''' </summary>
    Public Const Item_PerformSlope As Integer = -99

    ''' <summary>
    ''' Perform Design optimizations
    ''' </summary>
    Public Const Item_PerformOptimization As Integer = -98

    ''' <summary>
    ''' The measurement codes -56 to -51 lie between the perform codes (-100 to -98) and
    ''' Item_WallEmbedment (-50), apart from all non-negative item codes.
    ''' </summary>
    Public Const Item_StickUp As Integer = -56
    Public Const Item_BaseWidth As Integer = -55
    Public Const Item_ItemHeight As Integer = -54
    Public Const Item_DistanceFrom As Integer = -53
    Public Const Item_Diameter As Integer = -52
    Public Const Item_Radius As Integer = -51

    Public Const Item_WallEmbedment As Integer = -50
    ''' <summary>
    ''' select all the objects of a class
    ''' </summary>
    Public Const Item_SelectAllItems As Integer = -11

    ''' <summary>
    ''' Apply Vertical DELTA to All stages
    ''' </summary>
    Public Const Item_ApplyToAllStages As Integer = -10

    ''' <summary>
    ''' Apply Vertical DELTA to current stage only
    ''' </summary>
    Public Const Item_ApplyToThisStage As Integer = -9

    ''' <summary>
    '''  LEFT -  X / Horizontal/ Begin Location A/ -1
    ''' </summary>
    Public Const Item_Left As Integer = 0

    ''' <summary>
    ''' RIGHT -  X / Horizontal/ Begin Location B/ -1
    ''' </summary>
    Public Const Item_Right As Integer = 1

    ''' <summary>
    ''' central Location
    ''' </summary>
    Public Const Item_Center As Integer = 2

    ''' <summary>
    '''  UP - Vertical/ 
    ''' </summary>
    Public Const Item_Up As Integer = 3

    ''' <summary>
    ''' down - vertical
    ''' </summary>
    Public Const Item_Down As Integer = 4
    ''' <summary>
    ''' Depth and elevation follow directly after the direction codes 0 to 4.
    ''' </summary>
    Public Const Item_Depth As Integer = 5
    Public Const Item_Elevation As Integer = 6

    ''' <summary>
    '''  define wall width and diaphragm walls are defined by this retion
    ''' </summary>
    Public Const Item_Wall As Integer = 9

    ''' <summary>
    ''' water definition group
    ''' </summary>
    Public Const Item_Water As Integer = 10

    ''' <summary>
    ''' water type is Hydrostatic
    ''' </summary>
    Public Const Item_Water_Hydrostatic As Integer = 11

    ''' <summary>
    ''' water type is used as simple flow approximated by lineary changing pressure on depth
    ''' </summary>
    Public Const Item_Water_SimpleFlow As Integer = 12

    ''' <summary>
    ''' Water is set to FEM flow net model
    ''' </summary>
    Public Const Item_Water_Flownet As Integer = 13


    ''' <summary>
    ''' Stage where we ADD/MANIPULATE OBJECT AT
    ''' </summary>
    Public Const Item_Stage As Integer = 20

    Public Const Item_AllSides As Integer = 21

    ''' <summary>
    ''' Complete design March, 18, 2023 AS in original DeepEx 2d-2016
    ''' give the value for initial wall top
    ''' </summary>
    Public Const Item_InitialValue As Integer = 22

    'geometry related reasons
    Public Const Item_InitialModelElevation As Integer = 23

    Public Const Item_InitialWaterElevation As Integer = 24

    ''' <summary>
    ''' 30 names the density setting, and 31 to 33 are the water kinds that can be chosen for it.
    ''' </summary>
    Public Const Item_WaterDensity As Integer = 30

    Public Const Item_WaterFresh As Integer = 31

    Public Const Item_WaterSeaWater As Integer = 32

    Public Const Item_WaterSaltLake As Integer = 33

    'supports
    Public Const Item_RakerSpacing As Integer = 95
    ''' <summary>
    ''' The spacing codes 95 to 98 lie directly below the support kinds that start at 99.
    ''' </summary>
    Public Const Item_StrutSpacing As Integer = 96
    Public Const Item_TiebackSpacing As Integer = 97
    Public Const Item_SupportSpacing As Integer = 98
    Public Const Item_Support As Integer = 99
    Public Const Item_Tieback As Integer = 100
    Public Const Item_Strut As Integer = 101
    Public Const Item_Raker As Integer = 102
    Public Const Item_FloorSlab As Integer = 103
    Public Const Item_FixedSupport As Integer = 104


    ''' <summary>
    ''' The support is a geogrid
    ''' </summary>
    Public Const Item_Geogrid As Integer = 106

    Public Const Item_Geotextile As Integer = 107

    Public Const Item_GeoStrip As Integer = 108

    Public Const Item_Heelblock As Integer = 110

    Public Const Item_Walers As Integer = 111


    Public Const Item_SupportElement As Integer = 112

    Public Const Item_Tunnel As Integer = 113

    'refers to Story VOC
    '3d mapping reasons
    Public Const Item_Slab3D As Integer = 120
    Public Const Item_WallSegment As Integer = 121
    Public Const Item_WaleSegment As Integer = 122
    Public Const Item_Strut3D As Integer = 123

    'BELOW CONTINOUS WALL SECTION INDEX COUNTING IS MADE
    ''' <summary>
    ''' Refers to wall index -1 (all walls)
    ''' </summary>
    Public Const Item_AllWalls As Integer = 124

    ''' <summary>
    '''  Refers to wall index 0 (left most wall)
    ''' </summary>
    Public Const Item_LeftWall As Integer = 125

    ''' <summary>
    '''  Refers to wall index 1 
    ''' </summary>
    Public Const Item_2ndWall As Integer = 126


    ''' <summary>
    '''  Refers to wall index 2 
    ''' </summary>
    Public Const Item_3rdWall As Integer = 127

    ''' <summary>
    '''  Refers to wall index 3 
    ''' </summary>
    Public Const Item_4thWall As Integer = 128

    ''' <summary>
    '''  Refers to wall index 4 
    ''' </summary>
    Public Const Item_5thWall As Integer = 129

    ''' <summary>
    '''  Refers to wall index 5 
    ''' </summary>
    Public Const Item_6thWall As Integer = 130

    ''' <summary>
    '''  Refers to wall index 6 
    ''' </summary>
    Public Const Item_7thWall As Integer = 131

    ''' <summary>
    '''  Refers to wall index 7 
    ''' </summary>
    Public Const Item_8thWall As Integer = 132

    ''' <summary>
    '''  Refers to wall index 8 
    ''' </summary>
    Public Const Item_9thWall As Integer = 133

    ''' <summary>
    '''  Refers to wall index 9 
    ''' </summary>
    Public Const Item_10thWall As Integer = 134

    'terminate wall section index countings

    'rod terminated wall
    Public Const Item_Tierod As Integer = 150

    Public Const Item_GravityWall As Integer = 151

    'mandatory to have a value for this;
    Public Const Item_ExistingWallSectionIndex As Integer = 152

    'mandatory to have a value for this;
    Public Const Item_NewWallTier As Integer = 153


    'STRUCTURE THAT CAN CONTAIN STANDING ALONE OR TERMINATING SUPPORTING SYSTEM
    ''' <summary>
    ''' Soldier Pile - Reinforced Concrete
    ''' </summary>
    Public Const Item_WallType_SoldierPile_RC As Integer = 200

    ''' <summary>
    ''' Soldier Pile - Steel Beam
    ''' </summary>
    Public Const Item_WallType_SoldierPile_SteelBeam_H As Integer = 201

    ''' <summary>
    ''' Soldier Pile - Pipe Pile - Empty
    ''' </summary>
    Public Const Item_WallType_SoldierPile_SteelPipe_Empty As Integer = 202

    ''' <summary>
    ''' Soldier Pile - Steel Pile - Concrete filled
    ''' </summary>
    Public Const Item_WallType_SoldierPile_SteelPile_Concrete As Integer = 203

    ''' <summary>
    ''' Soldier Pile - Double Channels
    ''' </summary>
    Public Const Item_WallType_SoldierPile_SteelDoubleChannel As Integer = 204

    ''' <summary>
    ''' Soldier Pile - Single Channels
    ''' </summary>
    Public Const Item_WallType_SoldierPile_SteelSingleChannel As Integer = 205

    ''' <summary>
    ''' Soldier Pile - Soil-Mix (Metalic)
    ''' </summary>
    Public Const Item_WallType_SoldierPile_SoilMix As Integer = 206

    ''' <summary>
    ''' Soldier Pile - Steel sheetpile (GU-, GZ, Orher, Metal)
    ''' </summary>
    Public Const Item_WallType_SheetPile As Integer = 207

    ''' <summary>
    ''' Secant / Concrete
    ''' </summary>
    Public Const Item_WallType_Secant_RC As Integer = 208

    ''' <summary>
    ''' Secant / SteelBeam
    ''' </summary>
    Public Const Item_WallType_Secant_Hbeam As Integer = 209

    ''' <summary>
    ''' Secant / CFA (steelPipe filled w concrete)
    ''' </summary>
    Public Const Item_WallType_Secant_Pipe As Integer = 210

    ''' <summary>
    ''' Secant / SoilMix
    ''' </summary>
    Public Const Item_WallType_Secant_SoilMix As Integer = 211

    ''' <summary>
    ''' Secant - Steel Pile - concrete filled Double Channel
    ''' </summary>
    Public Const Item_WallType_Secant_DoubleChannel As Integer = 212

    ''' <summary>
    ''' Secant - Steel Pile - concrete filled Single Channel
    ''' </summary>
    Public Const Item_WallType_Secant_SingleChannel As Integer = 213

    ''' <summary>
    ''' The tangent group (214 to 219) does not follow the secant order (208 to 213): soil mix and
    ''' double channels trade places. A fixed offset of 6 therefore does not map like to like.
    ''' </summary>
    Public Const Item_WallType_Tangent_RC As Integer = 214
    Public Const Item_WallType_Tangent_Hbeam As Integer = 215
    Public Const Item_WallType_Tangent_PipesConcrete As Integer = 216
    Public Const Item_WallType_Tangent_DoubleChannels As Integer = 217
    Public Const Item_WallType_Tangent_SoilMix As Integer = 218
    Public Const Item_WallType_Tangent_SingleChannel As Integer = 219


    ''' <summary>
    ''' Diaphragm RC - Rectengular
    ''' </summary>
    Public Const Item_WallType_Diaphragm_RECT As Integer = 220


    ''' <summary>
    ''' Secant Pile walls with Steel beam tangent connected to those for added strength
    ''' </summary>
    Public Const Item_WallType_SPTC_Hbeam As Integer = 221

    ''' <summary>
    ''' Soldier Pile - Pipe Pile - Empty - Type HxW ; Tangent Connectory
    ''' </summary>
    Public Const Item_WallType_SPTC_PIPES As Integer = 222

    ''' <summary>
    ''' Soldier Pile - 2 channels or double channels type HxW ; Tangent Connectory
    ''' </summary>
    Public Const Item_WallType_SPTC_DoubleChannels As Integer = 223

    ''' <summary>
    ''' Soldier Pile - 2 channels or double channels type HxW ; Tangent Connectory
    ''' </summary>
    Public Const Item_WallType_SPTC_SingleChannels As Integer = 224

    ''' <summary>
    ''' 247 is declared with the SPTC group but numbered after 246. Wall type values run without a
    ''' gap from 200 to 248, but they are not declared in that order.
    ''' </summary>
    Public Const Item_WallType_SPTC_DoubleBeams As Integer = 247

    ''' <summary>
    ''' custom wall type
    ''' </summary>
    Public Const Item_WallType_Custom As Integer = 225

    ''' <summary>
    ''' the combined wall types include two walls in one template; sheetpile or tangent pile with soldier beam, sheetpile or concrete piles or soil mix
    ''' </summary>
    Public Const Item_WallType_Combined_SheetPile_SingleH As Integer = 226

    Public Const Item_WallType_Combined_SheetPile_DoubleH As Integer = 227

    Public Const Item_WallType_Combined_SheetPile_Pipes As Integer = 228

    ''' <summary>
    ''' 246 belongs with the combined sheet pile types 226 to 228, although its value follows 245.
    ''' </summary>
    Public Const Item_WallType_Combined_SheetPile_PipeFilledConcrete As Integer = 246

    ''' <summary>
    ''' Diaphragm shapes use 220 for rectangular, 229 for T and 230 for inverted T.
    ''' </summary>
    Public Const Item_WallType_Diaphragm_Tsection As Integer = 229

    Public Const Item_WallType_Diaphragm_TsectionInverted As Integer = 230

    Public Const Item_WallType_SheetPiles_BoxZ As Integer = 231

    Public Const Item_WallType_SheetPiles_DoubleBoxU As Integer = 232

    Public Const Item_WallType_SoldierPile_TimberPile As Integer = 233

    Public Const Item_WallType_Secant_RC_Reinforced2nd As Integer = 234

    Public Const Item_WallType_Secant_Hbeam_Reinforced2nd As Integer = 235

    ''' <summary>
    ''' Soldier Pile - Cross Steel Beam (HS)
    ''' </summary>
    Public Const Item_WallType_SoldierPile_HS As Integer = 236

    ''' <summary>
    ''' Secant Pile - Cross Steel Beam (HS)
    ''' </summary>
    Public Const Item_WallType_SECANT_HS As Integer = 237

    ''' <summary>
    ''' Tangent Pile - Cross Steel Beam (HS)
    ''' </summary>
    Public Const Item_WallType_TANGENT_HS As Integer = 238

    Public Const Item_WallType_SheetTimber As Integer = 239

    Public Const Item_WallType_SoldierPile_RECT As Integer = 240

    Public Const Item_WallType_SheetVinyl As Integer = 241

    Public Const Item_WallType_SoldierPile_TimberRect As Integer = 242

    Public Const Item_WallType_SoldierPile_DOUBLE_H_BEAM As Integer = 243

    Public Const Item_WallType_SECANT_DOUBLE_H_BEAM As Integer = 244


    Public Const Item_WallType_CORRUGATED_SHEET As Integer = 245


    Public Const Item_WallType_STEELPLATE As Integer = 248


    'REAL DEEPEX ABOVE --------------------------------------------------------------------------------------------------

    ''' <summary>
    ''' Refers to Surchagre
    ''' </summary>
    Public Const Item_Surcharge As Integer = 300


    ''' <summary>
    ''' line load is used
    ''' </summary>
    Public Const Item_LineLoad As Integer = 301

    ''' <summary>
    ''' surscharge is applied to wall
    ''' </summary>
    Public Const Item_WallSurcharge As Integer = 302


    ''' <summary>
    ''' distributed surcharge is used
    ''' </summary>
    Public Const Item_FieldSurcharge As Integer = 303

    ''' <summary>
    ''' Arrange by choices
    ''' </summary>
    Public Const Item_Order As Integer = 400


    ''' <summary>
    ''' change a specific soil from a list
    ''' </summary>
    Public Const Item_SoilTypes As Integer = 500

    ''' <summary>
    ''' change soil paramter
    ''' </summary>
    Public Const Item_Soil As Integer = 501

    ''' <summary>
    ''' The soil data sources 502 to 505 follow the soil codes 500 and 501.
    ''' </summary>
    Public Const Item_Boring As Integer = 502

    Public Const Item_SPT As Integer = 503

    Public Const Item_CPT As Integer = 504

    Public Const Item_DefinedSoilParameters As Integer = 505

    ''' <summary>
    ''' 2d wizard
    ''' </summary>
    ''' <remarks></remarks>
    Public Const Item_Wizard2D As Integer = 599

    'A cutoff value to restricct more generic class of soils. it should be used in soil type that has options with Item_Soil_
    'To show intermmediate soil types on the VOC, such as for GM-DM, or similar. Any soil type that has Item_Soil_ in coce, 
    'is not allowed by the user for selection and is assigned to other main soil types
    'An opposite termino is the SoilGroupCuttOffAllowable which alows the selection of soil classes that has "Item_Soil_" in the list


    'EXCAVATION RELATED ITEMS
    Public Const Item_Excavation As Integer = 600

    'excavation width ==> changes dx_tw
    Public Const Item_ExcavationWidth As Integer = 601

    Public Const Item_SOE_SHAPE_RECT As Integer = 602



    '^ excavation related items

    ''' <summary>
    ''' Add a new design section for the case
    ''' </summary>
    ''' <remarks></remarks>
    Public Const Item_AddNewDesignSection As Integer = 888

    ''' <summary>
    ''' Add a LINKED NEW Design section for the case
    ''' </summary>
    ''' <remarks></remarks>
    Public Const Item_AddNewLinkedDesignSection As Integer = 899

    ''' <summary>
    ''' Item Choose LIMIT EQUILIBRIUM ANALYSIS METHOD
    ''' </summary>
    ''' <remarks></remarks>
    Public Const Item_Analysis_LEM As Integer = 900


    ''' <summary>
    ''' Item Choose LIMIT NON-LINEAR SPRINGS ANALYSIS METHOD
    ''' </summary>
    ''' <remarks></remarks>
    Public Const Item_Analysis_NonLinearSprings As Integer = 901


    ''' <summary>
    ''' Select LEM associated with Springs (DEFAULT)
    ''' </summary>
    ''' <remarks></remarks>
    Public Const Item_Analysis_Combined As Integer = 902

    ''' <summary>
    ''' select FEM solution for wall analysis
    ''' </summary>
    ''' <remarks></remarks>
    Public Const Item_Analysis_FEM As Integer = 903

    'DRIVING PRESSURE OPTION
    ''' <summary>
    ''' Item Select driving method KA (see DeepEx2014.MOD_DEEPEX_INI.ANALYSIS_COEFFICIENT_DRIVEN_METHOD   )
    ''' </summary>
    ''' <remarks></remarks>
    Public Const Item_Analysis_DriveKa As Integer = 1000

    ''' <summary>
    ''' Item Select driving method KO (see DeepEx2014.MOD_DEEPEX_INI.ANALYSIS_COEFFICIENT_DRIVEN_METHOD   )
    ''' </summary>
    ''' <remarks></remarks>
    Public Const Item_Analysis_DriveKo As Integer = 1001


    ''' <summary>
    ''' Item Select driving method Peck (see DeepEx2014.MOD_DEEPEX_INI.ANALYSIS_COEFFICIENT_DRIVEN_METHOD   )
    ''' </summary>
    ''' <remarks></remarks>
    Public Const Item_Analysis_DrivePeck As Integer = 1002


    ''' <summary>
    ''' Item Select driving method KaTrapezoid (see DeepEx2014.MOD_DEEPEX_INI.ANALYSIS_COEFFICIENT_DRIVEN_METHOD   )
    ''' </summary>
    ''' <remarks></remarks>
    Public Const Item_Analysis_DriveKaTrapezoid As Integer = 1003


    ''' <summary>
    ''' Item Select driving method Rectangular stress (see DeepEx2014.MOD_DEEPEX_INI.ANALYSIS_COEFFICIENT_DRIVEN_METHOD   )
    ''' </summary>
    ''' <remarks></remarks>
    Public Const Item_Analysis_DriveTwoStepRectangular As Integer = 1004

    ''' <summary>
    ''' Item Select driving method CUSTOM (see DeepEx2014.MOD_DEEPEX_INI.ANALYSIS_COEFFICIENT_DRIVEN_METHOD   )
    ''' </summary>
    ''' <remarks></remarks>
    Public Const Item_Analysis_DriveCustom As Integer = 1005

    ''' <summary>
    ''' Item Select driving method FHWA (see DeepEx2014.MOD_DEEPEX_INI.ANALYSIS_COEFFICIENT_DRIVEN_METHOD   )
    ''' </summary>
    ''' <remarks></remarks>
    Public Const Item_Analysis_DriveFHWA As Integer = 1006

    ''' <summary>
    ''' Item Apply wall facture on driving coeficient The Ka = Ka*Cos(Kw)*Cos(alfa-kw-90); Cos(Kw) = cos(50% Friction angle soil-wall interface)  
    ''' </summary>
    ''' <remarks></remarks>
    Public Const Item_Analysis_IncludeWallfriction As Integer = 1007


    '^ This above should be the only selections for each driving coefficient. Below Resisting diagram selection
    'item Choose RESISTING/PASSIVE diagram by KP 
    Public Const Item_Analysis_Resisting_Kp As Integer = 1008

    'item CHOOSE RESISTING/PASSIVE DIAGRAM BY KO
    Public Const Item_Analysis_Resisting_Ko As Integer = 1009

    'item Choose RESISTING/PASSIVE diagram KO times FACTOR
    Public Const Item_Analysis_Resisting_KoTimesFactor As Integer = 1010

    'item Choose RESISTING/PASSIVE diagram KO divided by FACTOR
    Public Const Item_Analysis_Resisting_KpDivided As Integer = 1011

    '^ done with resisting diagrams

    ''' <summary>
    ''' AASHTO TEMP
    ''' </summary>
    Public Const Item_Analysis_DriveAASHTOtemp As Integer = 1012

    ''' <summary>
    ''' Fluid driving pressure diagram for Rectangular diaphragma wall and cantilever shaft
    ''' </summary>
    Public Const Item_Analysis_DriveFluidPressures As Integer = 1013


    '^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^    WALL REINFORCEMENT CHOICES FOR CONTINOUS WALLS BELOW

    'new wall / add a new wall
    Public Const Item_WallBeam As Integer = 2000

    'Wall reinforcement 
    Public Const Item_WallReinforcement As Integer = 2001

    '' wall spacing
    Public Const Item_WallSpacing As Integer = 2002

    '' wall rebar size assigment
    Public Const Item_WallRebarSize As Integer = 2003

    '' wall rebar numbers assigment
    Public Const Item_WallRebarNumbers As Integer = 2004

    ''' <summary>
    ''' The side choices come right after the size and count codes 2003 and 2004.
    ''' </summary>
    Public Const Item_WallReinforcementLeftSide As Integer = 2005

    Public Const Item_WallReinforcementRightSide As Integer = 2006

    '' wall length
    Public Const Item_WallLength As Integer = 2007

    Public Const Item_WallTop As Integer = 2008

    'The  TO/FROM choices are above the WALL SECTION (CONTINOUS WAll SECTION CHOICES
    'THE MATERIAL is from Wall section and above - dependent on the consistency of the material
    ''MATERIAL CHOICES 
    Public Const Item_WhoIsYourDaddy As Integer = 3033


    '%%%%%%%%%%%%%%%%%%%%%%%%%%%% ADDITIONAL METHODS DecEx 2016 Below %%%%%%%%%

    ''' <summary>
    ''' item Choose driving method Adaptive (see DeepEx2014.MOD_DEEPEX_INI.ANALYSIS_COEFFICIENT_DRIVEN_METHOD   )
    ''' </summary>
    ''' <remarks></remarks>
    Public Const Item_Analysis_DriveAdaptive As Integer = 1060

    'item CHOOSE RESISTING/PASSIVE DIAGRAM BY KP from USER values on SOIL
    Public Const Item_Analysis_Resisting_KpUser As Integer = 1061

    'item CHOOSE RESISTING/PASSIVE DIAGRAM BY KP USUALLY USED BY PASSIVE ANALYISIS AS DEFINED BY SLOPE ANGLE OF SOIL STRATA
    Public Const Item_Analysis_Resisting_KpPassiveSlope As Integer = 1062

    'item CHOOSE RESISTING/PASSIVE DIAGRAM BY KP USUALLY USED WHEN PASSIVE PRESSURE IS NOT ACTIVATED by allowing groundwater depth. This way near free water surface is limited to zero
    Public Const Item_Analysis_Resisting_WMATA As Integer = 1063

    ''' <summary>
    ''' Item Select driving method KaKo  - default solution (see DeepEx2014.MOD_DEEPEX_INI.ANALYSIS_COEFFICIENT_DRIVEN_METHOD   )
    ''' </summary>
    ''' <remarks></remarks>
    Public Const Item_Analysis_DriveKaKo As Integer = 1070

    ''' <summary>
    ''' Add a multiplication factor to ka diagram from VOC
    ''' </summary>
    Public Const Item_Analysis_DriveKaMult As Integer = 1075

    'driving with EAB solution
    Public Const Item_Analysis_DriveEAB As Integer = 1078

    'driving pressure WMATA CRITERIA
    Public Const Item_Analysis_DriveWMATA As Integer = 1079

    ''NYDEP pressure diagram choice from DeepEx
    Public Const Item_Analysis_DriveNYDEP As Integer = 1080

    'CTA_2017 driving choice
    Public Const Item_Analysis_DriveCTA_2017 As Integer = 1081

    'driving pressure diagram choice for MSE system - Schabel 1982
    Public Const Item_Analysis_DriveSchabel1982 As Integer = 1082

    'driving pressure diagram choice for MSE system
    Public Const Item_Analysis_MSE As Integer = 1083

    ''' <summary>
    ''' <para>BLUM (1931) ANTI FLOATATION CHECK METHOD (see DeepEx2014.DeepExANALYISIS ENUM)</para>
    ''' </summary>
    ''' <remarks></remarks>
    Public Const Item_Analysis_Wall_Blum As Integer = 1100

    ''' <summary>
    ''' Simple Span solution two supports with linear distributed loads
    ''' </summary>
    Public Const Item_Analysis_Wall_SimpleSpan As Integer = 1101
    ''' <summary>
    ''' The wall analysis codes run without a gap from 1100 to 1104.
    ''' </summary>
    Public Const Item_Analysis_Wall_SimpleSpanNegativeMoments As Integer = 1102
    Public Const Item_Analysis_Wall_CALTRANS As Integer = 1103

    'wall analysis type WMATA
    Public Const Item_Analysis_Wall_WMATA As Integer = 1104


    'General setting for wall anaysis WMATA
    Public Const Item_GeneralSetting_WMATA As Integer = 1504

    ''' <summary>
    ''' 2017 'general setting for cta
    ''' </summary>
    Public Const Item_GeneralSetting_CTA_2017 As Integer = 1505


    'based on american standards
    'SOIL CLASS  Items below
    Public Const Item_Soil_FILL As Integer = 1998

    ''' <summary>
    ''' The soil class codes run without a gap from 1998 to 2006, with fill first.
    ''' </summary>
    Public Const Item_Soil_OrganicsPeat As Integer = 1999

    Public Const Item_Soil_Sand As Integer = 2000

    Public Const Item_Soil_Silt As Integer = 2001

    ''' <summary>
    ''' SOIL CLAY - according to AMERICAN STANDARDS ARE BELOW
    ''' </summary>
    Public Const Item_Soil_Clay As Integer = 2002

    Public Const Item_Soil_Gravel As Integer = 2003

    Public Const Item_Soil_IGM As Integer = 2004

    Public Const Item_Soil_Rock As Integer = 2005

    Public Const Item_Soil_Loess As Integer = 2006

    'Sand relative density
    Public Const Item_Soil_VeryLoose As Integer = 2009
    ''' <summary>
    ''' The values rise from very loose (2009) to very dense (2013), so a larger value means a
    ''' denser sand.
    ''' </summary>
    Public Const Item_Soil_Loose As Integer = 2010
    Public Const Item_Soil_MediumDense As Integer = 2011
    Public Const Item_Soil_Dense As Integer = 2012
    Public Const Item_Soil_VeryDense As Integer = 2013

    'Clay
    Public Const Item_Soil_VerySoft As Integer = 2020
    ''' <summary>
    ''' The values rise from very soft (2020) to hard (2025).
    ''' </summary>
    Public Const Item_Soil_Soft As Integer = 2021
    Public Const Item_Soil_MediumStiff As Integer = 2022
    Public Const Item_Soil_Stiff As Integer = 2023
    Public Const Item_Soil_VeryStiff As Integer = 2024
    Public Const Item_Soil_Hard As Integer = 2025

    'Rock
    Public Const Item_Rock_VeryWeak As Integer = 2050
    ''' <summary>
    ''' The values rise from very weak (2050) to extremely strong (2055).
    ''' </summary>
    Public Const Item_Rock_Weak As Integer = 2051
    Public Const Item_Rock_MediumStrong As Integer = 2052
    Public Const Item_Rock_Strong As Integer = 2053
    Public Const Item_Rock_VeryStrong As Integer = 2054
    Public Const Item_Rock_ExtremelyStrong As Integer = 2055

    ' DEFAULT COHISIVE/NONCOHESIVE

    Public Const Item_Cohesive_Slightly As Integer = 2100
    ''' <summary>
    ''' The values rise from slightly (2100) to highly cohesive (2103).
    ''' </summary>
    Public Const Item_Cohesive As Integer = 2101
    Public Const Item_Cohesive_Medium As Integer = 2102
    Public Const Item_Cohesive_highly As Integer = 2103

    ''' <summary>
    ''' 2999 sits just below the named rock types, which run without a gap from 3000 to 3034.
    ''' </summary>
    Public Const Item_RockType_NotDefined As Integer = 2999


    Public Const Item_RockType_Limestone As Integer = 3000
    Public Const Item_RockType_Marble As Integer = 3001
    Public Const Item_RockType_Mudstone As Integer = 3002
    Public Const Item_RockType_Siltstone As Integer = 3003
    Public Const Item_RockType_Shale As Integer = 3004
    Public Const Item_RockType_Slate As Integer = 3005
    Public Const Item_RockType_Sandstone As Integer = 3006
    Public Const Item_RockType_Quartzite As Integer = 3007
    Public Const Item_RockType_Andesite As Integer = 3008
    Public Const Item_RockType_Dolerite As Integer = 3009
    Public Const Item_RockType_Diabase As Integer = 3010
    Public Const Item_RockType_Rhyolite As Integer = 3011
    Public Const Item_RockType_Amphibole As Integer = 3012

    Public Const Item_RockType_Gabbro As Integer = 3013
    Public Const Item_RockType_Gneiss As Integer = 3014
    Public Const Item_RockType_Granite As Integer = 3015
    Public Const Item_RockType_Rorite As Integer = 3016
    Public Const Item_RockType_QuartzDiorite As Integer = 3017
    Public Const Item_RockType_WoodbineShale As Integer = 3018
    Public Const Item_RockType_Conglomerate As Integer = 3019
    Public Const Item_RockType_Breccia As Integer = 3020
    Public Const Item_RockType_Dolomite As Integer = 3021
    Public Const Item_RockType_Chalk As Integer = 3022
    Public Const Item_RockType_Schist As Integer = 3023
    Public Const Item_RockType_Phyllite As Integer = 3024
    Public Const Item_RockType_Migmatite As Integer = 3025
    Public Const Item_RockType_Basalt As Integer = 3026
    Public Const Item_RockType_Dacite As Integer = 3027
    Public Const Item_RockType_Tuff As Integer = 3028
    Public Const Item_RockType_Obsidian As Integer = 3029
    Public Const Item_RockType_Pumice As Integer = 3030
    Public Const Item_RockType_Peridotite As Integer = 3031
    Public Const Item_RockType_Syenite As Integer = 3032
    Public Const Item_RockType_Diorite As Integer = 3033
    Public Const Item_RockType_Amphibolite As Integer = 3034


    'The tiedback retaining wall/permantly anchored system 
    Public Const ProblemType_TiebacksOneWall As Integer = 5000

    'The Temporary bracing system excavation system, with circular size
    Public Const ProblemType_TiebacksTwoWalls As Integer = 5001

    'The Temporary bracing system excavation system, with circular size
    Public Const ProblemType_StrutsTwoWalls As Integer = 5002

    'Retaining wall system or cantilever system  
    Public Const ProblemType_RakersOneWall As Integer = 5003

    'Retaining wall system or cantilever system  
    Public Const ProblemType_RakersOneWall_HeelBlock As Integer = 5004

    'Retaining wall system or cantilever system  
    Public Const ProblemType_DeadManWall As Integer = 5005

    'Retaining wall system or cantilever system    
    Public Const ProblemType_BinTypeWall As Integer = 5006

    'Retaining wall system or cantilever system    
    Public Const ProblemType_OneWallWalerSupports As Integer = 5007

    'coffer dam internal bracing
    Public Const ProblemType_TwoWallsStruts As Integer = 5008


    'cylinder coffer dam 
    Public Const ProblemType_OneWallCircular As Integer = 5009


    'top down constructions
    Public Const ProblemType_TwoWallsConcreteSlabs As Integer = 5010

    'RETAINING wall cantilever system
    Public Const ProblemType_Cantilever As Integer = 5011

    ''' <summary>
    ''' The problem type codes run without a gap from 5000 to 5024.
    ''' </summary>
    Public Const ProblemType_SegmentedUnderpin As Integer = 5012

    Public Const ProblemType_TieredWall As Integer = 5013


    'quay wall 
    Public Const ProblemType_QuayWall As Integer = 5014

    'quay wall 
    Public Const ProblemType_QuayWallSegmental As Integer = 5015

    'quay wall 
    Public Const ProblemType_QuayWallSegmentalSlantedBase As Integer = 5016

    'MSE wall blocks type
    Public Const ProblemType_MSE_BlockWall As Integer = 5017

    'MSE WALL PRECAST PANELS
    Public Const ProblemType_MSE_PrecastPanels As Integer = 5018

    'quay wall withe wave barrier
    Public Const ProblemType_QuayWall_WaveBarrier As Integer = 5019

    Public Const ProblemType_3D_ArbitaryPerimeter As Integer = 5020

    Public Const ProblemType_Cofferdam As Integer = 5021

    Public Const ProblemType_Cofferdam_3D As Integer = 5022


    Public Const ProblemType_GravityWall As Integer = 5023

    Public Const ProblemType_SoilNailWall As Integer = 5024


    ''' <summary>
    ''' Maps a wall index to its wall choice code: -1 gives Item_AllWalls (124), 0 gives
    ''' Item_LeftWall (125) and 3 gives Item_4thWall (128). This is the inverse of
    ''' ReturnWallNumberIndex for -1 to 9.
    ''' </summary>
    Public Shared Function ReturnWallChoice(ByRef iW As Integer) As Integer
        Select Case iW
            Case -1
                Return Item_AllWalls

            Case 0
                Return Item_LeftWall

            Case 1
                Return Item_2ndWall

            Case 2
                Return Item_3rdWall

            Case 3
                Return Item_4thWall

            Case 4
                Return Item_5thWall

            Case 5
                Return Item_6thWall

            Case 6
                Return Item_7thWall

            Case 7
                Return Item_8thWall

            Case 8
                Return Item_9thWall

            Case 9
                Return Item_10thWall

            Case Else
                ' Indexes below -1 or above 9 have no choice code and give -2.
                Return -2

        End Select

    End Function

    ''' <summary>
    ''' return wall index -1 .. 10 
    ''' </summary>
    ''' <param name="v"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ReturnWallNumberIndex(ByRef v As List(Of Integer)) As Integer
        ' Relies on the wall codes 124 to 134 being contiguous. List order decides, so the first
        ' wall code wins: {101, 127, 125} returns 2. A list that is Nothing throws.
        For ii As Integer = 0 To v.Count - 1
            If v(ii) >= Item_AllWalls And v(ii) <= Item_10thWall Then
                ' Item_AllWalls is one below Item_LeftWall and gives -1; Item_10thWall gives 9.
                Return v(ii) - Item_LeftWall
            End If
        Next
        ' -2 means no wall code at all, kept apart from -1, which means every wall.
        Return -2

    End Function

    ''' <summary>
    ''' return wall index -1 .. 10 
    ''' </summary>
    ''' <param name="val_choice"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ReturnWallNumberIndex(ByRef val_choice As Integer) As Integer
        ' There is no range check: a code outside 124 to 134 still gives a number, for example 101
        ' gives -24. Callers must pass only wall codes.
        Return val_choice - Item_LeftWall
    End Function

    'returns true if there is a wall choice in VOC
    Public Shared Function HasWallChoice(ByRef v As List(Of Integer)) As Boolean
        ' Tests the eleven contiguous codes 124 to 134. A list that is Nothing throws.
        For ii As Integer = Item_AllWalls To Item_10thWall
            If v.Contains(ii) Then Return True
        Next
        Return False
    End Function

End Class


End Module
End Namespace
