Option Strict Off
Option Explicit On

Imports System.Xml

Namespace DEEPEX2014
Partial Public Module MOD_DesignSectionClass

    ''' <summary>
    ''' These are plain Integer codes rather than an Enum, so any Integer can be stored. LONG is 0,
    ''' the value an unset Integer field holds.
    ''' </summary>
    Public Const EXCAVATION_SHAPE_LONG As Integer = 0
    Public Const EXCAVATION_SHAPE_BOX As Integer = 1
    Public Const EXCAVATION_SHAPE_CIRCULAR As Integer = 2
    Public Const EXCAVATION_SHAPE_CORNER As Integer = 3
    ''' <summary>
    ''' EQ_SeismicModeTwoWalls has no initializer, so a new section starts at 0, which is Auto.
    ''' </summary>
    Public Const EQ_ModeTwoWalls_Auto As Integer = 0
    Public Const EQ_ModeTwoWalls_LeftWallOnly As Integer = 1
    Public Const EQ_ModeTwoWalls_RightWallOnly As Integer = 2

    ''' <summary>
    ''' Writes a 2D boolean array to an XML writer
    ''' </summary>
    ''' <param name="w">A reference to the XmlWriter instance used for output</param>
    ''' <param name="B">A reference to the 2D boolean array that is to be written</param>
    ''' <param name="GENNAME">A reference to the string value of the name for the element that will be generated</param>
    ''' <remarks></remarks>
    Public Sub WriteDoubleBooleanArrayToXML(ByRef w As XmlWriter, ByRef B(,) As Boolean, ByRef GENNAME As String)
        Dim myV As String

        ' GENNAME becomes the element name, so it must be a valid XML name.
        w.WriteStartElement(GENNAME)
        ' The readers here look only at VAL children and do not check this attribute when loading.
        w.WriteAttributeString("ID", "OBJ")
        ' A Nothing array still yields the element and its ID attribute, but no VAL child. The
        ' reader then returns with the caller's array untouched.
        If B IsNot Nothing Then
            ' The exported string becomes the text of a VAL element inside a larger document, so
            ' it is produced without an XML declaration of its own.
            myV = ExportToXmlString(B, omitDeclaration:=True)
            w.WriteElementString("VAL", myV)
        End If

        '   *** RQU DEEPEX TAG
        w.WriteEndElement() 'RQU
    End Sub

    ''' <summary>
    ''' Exports a boolean 2D array to XML string
    ''' </summary>
    ''' <param name="val"></param>
    ''' <param name="omitDeclaration"></param>
    ''' <returns></returns>
    Function ExportToXmlString(ByRef val As Boolean(,), Optional omitDeclaration As Boolean = True) As String
        ' Loading passes the VAL text to ImportFromXMLString of the same utility. Export and
        ' import must stay on this pair for saved sections to reopen.
        ExportToXmlString = DeepExLink.Utilities.XML.ExportToXMLstring(val, omitDeclaration)
    End Function

    ''' <summary>
    ''' Writes a 2D double array to an XML writer
    ''' </summary>
    ''' <param name="w">A reference to the XmlWriter instance used for output</param>
    ''' <param name="B">A reference to the 2D double array that is to be written</param>
    ''' <param name="GENNAME">A reference to the string value of the name for the element that will be generated</param>
    ''' <remarks></remarks>
    Public Sub WriteDoubleBooleanArrayToXML(ByRef w As XmlWriter, ByRef B(,) As Double, ByRef GENNAME As String)

        ' This overload shares its name with the Boolean one, and the element type of the array
        ' passed as B selects which one runs.
        Dim myV As String

        'Generate the RQU DeepEX tag and save it to the XML file
        '-------------------------------------------------------
        w.WriteStartElement(GENNAME)
        w.WriteAttributeString("ID", "OBJ")
        '-------------------------------------------------------

        'Save the double 2D array to an XmlString
        myV = ExportToXmlString(B, True)


        '    *** ARRAY VAL
        w.WriteElementString("VAL", myV)

        '   *** RQU DEEPEX TAG
        w.WriteEndElement() 'RQU

    End Sub

    ''' <summary>
    ''' Exports a double 2D array to XML string
    ''' </summary>
    ''' <param name="val"></param>
    ''' <param name="omitDeclaration"></param>
    ''' <returns></returns>
    Function ExportToXmlString(ByRef val As Double(,), Optional omitDeclaration As Boolean = True) As String
        ' Paired with ImportFromXmlDoubleArray, which reads the VAL text back through the same
        ' utility.
        ExportToXmlString = DeepExLink.Utilities.XML.ExportToXMLstring(val, omitDeclaration)
    End Function

    ''' <summary>
    ''' Reads a 2D boolean array from an XmlNodeList
    ''' </summary>
    ''' <param name="wl">A reference to the XmlNodeList that contains the data</param>
    ''' <param name="B">A reference to the 2D boolean array that is to be read</param>
    ''' <remarks></remarks>
    Public Sub ReadDoubleBooleanArrayToXML(ByRef wl As XmlNodeList, ByRef B(,) As Boolean)
        Dim n As XmlNode


        ' Every VAL child replaces B, so if several are present the last one wins, and children
        ' with other names are skipped. With no VAL child, B keeps whatever it held before the
        ' call.
        For Each n In wl
            Select Case n.LocalName
                Case "VAL"
                    ' WriteElementString escaped the nested XML when it was saved. InnerText hands
                    ' it back unescaped, ready to import.
                    Dim rval As String = n.InnerText
                    B = ImportFromXmlBooleanArray(rval)


            End Select
        Next

    End Sub

    ''' <summary>
    ''' Reads a 2D double array from an XmlNodeList
    ''' </summary>
    ''' <param name="wl">A reference to the XmlNodeList that contains the data</param>
    ''' <param name="B">A reference to the 2D double array that is to be read</param>
    ''' <remarks></remarks>
    Public Sub ReadDoubleDoubleArrayToXML(ByRef wl As XmlNodeList, ByRef B(,) As Double)
        Dim n As XmlNode


        ' Same rules as the Boolean reader: the last VAL child wins, and B is left unchanged when
        ' there is none.
        For Each n In wl
            Select Case n.LocalName
                Case "VAL"
                    Dim rval As String = n.InnerText
                    B = ImportFromXmlDoubleArray(rval)


            End Select
        Next

    End Sub

    ''' <summary>
    ''' Imports a 2D boolean array from an XML string
    ''' </summary>
    ''' <param name="xmlString">The XML string to import from</param>
    ''' <returns>The imported 2D boolean array</returns>
    Function ImportFromXmlBooleanArray(xmlString As String) As Boolean(,)
        ' The type argument must match the array type that was exported. Boolean data belongs here
        ' and Double data in ImportFromXmlDoubleArray.
        Return DeepExLink.Utilities.XML.ImportFromXMLString(Of Boolean(,))(xmlString)
    End Function

    ''' <summary>
    ''' Imports a 2D double array from an XML string
    ''' </summary>
    ''' <param name="xmlString">The XML string to import from</param>
    ''' <returns>The imported 2D double array</returns>
    Function ImportFromXmlDoubleArray(xmlString As String) As Double(,)
        Return DeepExLink.Utilities.XML.ImportFromXMLString(Of Double(,))(xmlString)
    End Function

    ''' <summary>
    ''' A class that holds the relevant analysis information for a cross-section; cross-section varies in X and Z coordinates and runs perpendicular to a wall or perpendicular to a series of contiguous walls
    ''' </summary>
    ''' <remarks></remarks>
    Partial Public Class DesignSection
        ''' <summary>
        ''' Each section gets its own tag manager at construction, including through the
        ''' parameterless constructor.
        ''' </summary>
        Public TagManager As New MOD_DesignSectionTagManager.DesignSectionTagManager
        Public Name As String 'Name of the cross-section
        Public AngleFromY As Double 'Angle from the Y-axis
        Public Nstages As Integer 'Number of stages
        Public StageCur As Integer 'Index of current stage
        Public CalculationState As Integer 'State of current calculation
        ''' <summary>
        ''' ProjectInfo is the field AddRightWall passes on. MyInfo is a separate field of the same
        ''' type.
        ''' </summary>
        Public ProjectInfo As MODprojectInfo.ProjectInformation 'Project Information Class
        Public MyInfo As MODprojectInfo.ProjectInformation 'Project Information
        Public GlobalXY As MODgraphs.GraphSetting 'XY plotting settings
        Public SurfaceSettings() As MODgraphs.DataSeriesSettings 'Surface layer plotting settings
        Public WaterSettings() As MODgraphs.DataSeriesSettings 'Water table plotting settings
        Public LayerLineSettings() As MODgraphs.DataSeriesSettings 'Layerline plotting settings
        Public UseConventional As Boolean 'Indicator for whether or not to use the Multi-Support Conventional Approach (MSCA)
        Public UseSprings As Boolean 'Indicator for whether or not to use the Spring/Truss Elements Approach (STEA)
        Public UseFE As Boolean 'Indicator for whether or not to use the the conventional Soil-Structure Interaction Approach (SSIA, Finite Element designated below FEM)
        Public PerformFEMinclinometerMatching As Boolean = False 'Indicator for whether or not to perform Inclinometer matching for FEM results
        Public RunFromLastStage As Boolean = False
        Friend femInteractorSYS As systematicInteractor
        Public MeshDiscritization As Integer = 1 '0=Very Coarse,1=Coarse,2=Medium,3=Fine
        Public FEMcombinealgorithms As Integer = 1 '0=Elasto-Plastic, 1=Mohr-Coulomb 2=HS
        Public AlgorithmicMethod As Integer
        Public FEMenableK0Conditions As Boolean = True
        Public NLtunnelOptions As New NLtunnelOptions
        ''' <summary>
        ''' Holds one entry per wall, in wall order, and each entry's S holds that wall's stages. It
        ''' starts empty, so after the parameterless constructor GetNumberOfStages throws until
        ''' walls are added.
        ''' </summary>
        Public Staging As New List(Of MOD_StageHolders.StageHolder) 'Staging object
        Public DontUseWalls As Boolean = False 'Indicator for whether or not to use wall elements
        Public UseRightWall As Boolean 'Indicator for whether or not to use a right wall structural component
        Public LineLoads As New List(Of MOD_LineLoads.LineLoad) 'Distributed Line loads object/array
        Public MomentLoads As New List(Of MOD_PARATIE.MomentLoad) 'Moment loads object/array
        Public PrescribedLoads As New List(Of MOD_PrescribedConditions.PrescribedLoad)
        Public Surcharges As New List(Of MOD_StripSurcharges.Surcharge) 'Strip load object/array
        Public SlopeSR() As MOD_SlopeStabl.SlopeSearch 'Pre-existing slope search object
        Public Trains As New List(Of MOD_TrainLoads.TrainTrackLoad) 'Train/Track load object/array
        Public Supports As New List(Of MOD_Supports.Support) 'Support object/array
        Public WaleBeams As New List(Of MOD_WaleBeams.WaleBeam) 'Wale beam object/array
        Public SupportElements As New List(Of MOD_SupportElement.SupportElement) 'Support Element Object (Array)
        Public IgnoreSupportElementChecks As Boolean = False
        Public ReqWall() As MOD_Walls.Wall 'Wall object
        Public ReqWall_IsDetermined() As Boolean
        Public DEEP_RED As New MOD_Redesign.DEEP_Redesign 'Redesign Object
        Public MySteelCode As Integer 'Steel design code
        Public MySupportSteelCodeALL As Integer 'Steel support design code region
        Public MySupportSteelCodeULT As Integer 'Steel support design code region
        Public UseServiceConcreteCodeIfApplicable As Boolean
        Public TimberCodeIndex As Integer 'Timber design code
        Public GFRPCodeIndex As Integer = 0 'GFRP design code
        ''' <summary>
        ''' Nothing until allocated, and WriteDoubleBooleanArrayToXML then writes the element
        ''' without a VAL child.
        ''' </summary>
        Public BuildingUsed(,) As Boolean 'Flag to indicate if building foundation is included with respect to stage and wall number
        Public FootingUsed(,) As Boolean 'Flag to indicate if footing element is included with respect to stage and wall number
        Public SteelCodeIndex As Integer 'Steel design code
        Public ConcCodeIndex As Integer 'Concrete design code
        Public MySupportConcCodeALL As Integer 'Concrete support design code region
        Public MySupportConcCodeULT As Integer 'Concrete support design code region
        Public BoringIndex As Integer 'Boring index
        Public SPTindex As Integer 'SPT index
        Public CPTindex As Integer 'CPT index
        Public Auto_Redesign_Supports As Boolean
        Public Auto_Redesign_Wall As Boolean
        Public Auto_Redesign_Toe As Boolean
        Public Auto_SoilKp As Boolean
        Public Auto_SoilKp_Caquot As Boolean
        Public Auto_SoikKo_Paratie As Boolean
        Public PARATIE_Mesh As Double 'Paratie Mesh Size
        Public PARATIE_Iterations As Integer
        Public STAT_nITER As Integer
        Public STAT_Confidence As Double
        Public STAT_Use As Boolean
        Public STAT_AutoSTRconfidence As Boolean
        Public Soil_Changes As New List(Of MOD_PARATIE.SOIL_CHANGE) 'Soil change holder object/array (from paratie file)
        Public IsCalculated As Boolean
        Public UseSlopeFSforClough As Boolean
        Public STRmax As Double
        Public ControlESP As Boolean
        Public UseSoilBonds As Boolean
        Public TabContainer As TabPage 'Tab object holder
        Public SizeStandard As Integer
        Public CopyParatieDirectory As Boolean
        Public MAT_Changes As New List(Of MOD_Materials.MaterialChange)
        Public AutoTiebackMethod As Integer
        Public AutoTiebackZuser As Double
        Public UseActualKpEquationsInParatie As Boolean
        Public MyWarnings As New List(Of MOD_Warnings.Warning) 'Warning messages observed when using the program
        Public UpdateBitmapsNow As Boolean
        Public UpdateDetectionPathsNow As Boolean
        Public StackDiagramsTypeL As Integer
        Public StackDiagramsTypeR As Integer
        Public LinkToDesignSection As Boolean
        Public LinkIndex As Integer
        Public DoNotLinkAnalysisType As Boolean
        Public DoNotLinkWallFriction As Boolean = False
        Public IncludeInReport As Boolean 'Indicator flag to include design results in analysis report
        Public UseLoadCombination As Boolean 'Indictor for whether or not a load combination is to be used
        Public LoadCombinationIndex As Integer 'The load combination entity index
        Public OptionSolveUntilStage As Boolean
        Public OptionSolveUntilStageNumber As Integer
        Public DoNotPerformStructuralDesign As Boolean 'Indicator if structural design is to be performed
        Public ExamineHighSeismicReinfRequire As Boolean 'Set Flag to impose Miyajima limit for use
        Public UseOnlySteelForSecantPileShearCheck As Boolean 'Indicator to ignore/use concrete for shear strength
        Public Crack_AllowWidth_ShortTerm As Double
        Public Crack_AllowWidth_LongTerm As Double
        Public SoilNails As New List(Of MOD_SlopeStabl.SoilNail)
        Public AllowMultipleWallBeams() As Boolean
        Public WallElements As New List(Of MOD_WallElements.WallElement)
        Public UseCustomLineMode As Boolean
        Public LayerLines As New List(Of ModBorings.SurfaceLine)
        Public PorePressureLines As New List(Of ModBorings.SurfaceLine)
        Public UserDrivingSide As Boolean '(True = Road Right, False = Road Left)
        Public ProblemType As Integer 'Indicates if the current section (Paratie or DEEPEX)
        Public OptionNoTension As Boolean
        Public CustomSoilLineTablePosition As Integer
        Public UseCustomResultAxisElevation As Boolean 'Flag to use custom axis elevation for results display
        Public CustomAxisElevationDifference As Double 'Elevation difference between measured current datum and the custom axis elevation requested by user
        Public Mmax As Double 'Maximum Moment (force per unit length)
        Public Rmax As Double 'Maximum displacement (length) [original analysis]
        Public FSslope As Double
        Public MSEwalls() As MOD_MSE.MSEwall
        Public SoilReinforcements As New List(Of MOD_SoilReinforcement.SoilReinforcement)
        Public SoilNailFacings As New List(Of MOD_SlopeStabl.SoilNailFacing)
        Public ShapeType As Integer
        Public ExcavationLength As Double
        Public IgnoreWallHoopAction As Boolean = False
        Public HeelBlocks As New List(Of MOD_HeelBlocks.HeelBlock)
        Public EQ_SeismicModeTwoWalls As Integer
        Public OptUseDistributionSurchargeApproachLEM As Integer '0=Single SS before rho, then Srho, 1=Single Srho before single SS
        Public Const SurchargeMethod_NYCDEP As Integer = 7
        Public Const SurchargeMethod_AREMA As Integer = 8
        Public Const SurchargeMethod_Wedge As Integer = 9
        Public Const SurchargeMethod_Wedge_SoilThrustFirst As Integer = 10
        Public Const SurchargeMethod_Wedge_Difference As Integer = 11
        Public UpdateSuAtEveryStage As Boolean
        Public Soil_Equation As New MOD_Soil_Equations.Soil_Equations
        Public UseCNmethodForSupportStiffness As Boolean
        Public StoreMSELEMsearches As Boolean = False
        Public Results As New MOD_OtherResults.OtherDeepEXresults
        Public ModelOptOptions As New MOD_ModelOptimizer.ModelOptimizer
        Public OptUseDistributionSVEImpactApproachLEM As Integer = 3 '0=Single SVE before rho, then SVErho, 1=Single SVErho
        Public BaseShearDistributionApproach As Integer = 0
        Public GravityWallDistributionImpactApproachLEM As Integer = 3
        Public FE_RefineMeshSurfaces As Boolean
        Public FE_MeshRefineMent As Double = -1
        Public FE_TensionCutoffMode As Integer = 1
        Public FE_HardeningSoil_Solution As Integer = 0
        Public FE_UserdefinedMesh As Boolean = False
        Public FE_soilmeshDL As Double = 2
        Public FE_wallmeshN As Double = 10
        Public FE_supportmeshN As Double = 6
        Public FE_UseMinimumCohesion As Boolean = True
        Public FE_MinCohesion As Double = 0
        Public TunnelInstances As New List(Of MOD_Tunnels.TunnelInstance)
        Public SensitivityAna As SensitivityAnalysis
        Public FEM_sectionLines As New List(Of postprocessingSectionFEM)
        Public ConsiderSOEeffectOnFootingPiles As Boolean = True
        Public SOEfactorOnFootingPiles As Double = 0.5
        ''' <summary>
        ''' The constant is declared below, which is allowed because constants are resolved at
        ''' compile time. A new section starts with the standard type. The same holds for
        ''' EmbankmentEffectOnPiles, SPTC_LaggingMode and SPTC_FS_MODE.
        ''' </summary>
        Public NL_ANALYSIS_TYPE As Integer = NL_ANALYSIS_TYPE_STANDARD
        Public Const NL_ANALYSIS_TYPE_STANDARD As Integer = 0
        Public Const NL_ANALYSIS_TYPE_CN As Integer = 1
        Public SoilZones As New List(Of MOD_SoilZone.SoilZone)
        ''' <summary>
        ''' Starts at Elasticity, which is 0. Ignored is -1, so 0 does not mean "off" here.
        ''' </summary>
        Public EmbankmentEffectOnPiles As Integer = EmbankmentEffect_Elasticity
        Public Const EmbankmentEffect_Ignored As Integer = -1
        Public Const EmbankmentEffect_Elasticity As Integer = 0
        Public Inclino As New List(Of MOD_InclinoViewer.InclinoViewer)
        Public InclinoMomentFits As New List(Of MOD_InclinometerMomentConnector.InclinometerMomentResult)
        Public MyPlotDate As Date
        Public SlopeStageAssumptions As New List(Of MOD_SlopeStabilityStage.SlopeStabilityStageAssumptions)
        Public TunnelSettlementResults As New List(Of MOD_TunnelSettlementCalcs.TunnelSettlementResults2D)
        Public FemSurfaceSettlementResults As New List(Of MOD_TunnelSettlementCalcs.TunnelSettlementResults2D)
        Public TopoConnects As New MOD_TopoPointConnector.TopoPointConnectorDS
        Public SensorConnects As New MOD_SensorConnectorDS.SensorConnectorDS
        Public UseActiveFactorBelowExcavation As Boolean 'keeps track of whether to use active pressures below excavation level
        Public MyPlanDetect As New MOD_NewDrawingFunctions.DetectionPath
        Public SuProfileTags As New List(Of String)
        Public ConsequenceIndex As Integer = -1
        Public StoneColumns As New List(Of MOD_StoneColumn.StoneColumn)
        Public EquationInclude As New MOD_Reports.DeepEXequationOptions()
        Public MeshRefinements As New List(Of MOD_MeshZone.MeshZone)
        ''' <summary>
        ''' Starts at EXC (1), not at FULL (0).
        ''' </summary>
        Public SPTC_LaggingMode As Integer = SPTC_LaggingMode_EXC
        Public Const SPTC_LaggingMode_FULL As Integer = 0
        Public Const SPTC_LaggingMode_EXC As Integer = 1
        Public Const SPTC_LaggingMode_EXC_MinusDepth As Integer = 2
        Public SPTC_LaggingCheckDepthIncrease As Double = 0
        Public SPTC_FS_MODE As Integer = SPTC_FS_MODE_DS
        Public Const SPTC_FS_MODE_DS As Integer = 0
        Public Const SPTC_FS_MODE_USER As Integer = 1
        Public SPTC_FS_STANDARD As Double = 1.4
        Public SPTC_FS_EXTREME As Double = 1.0
        Public PileAbutmentPileMODE As Integer = 0
        Public Const PileAbutmentPileMODE_DEFAULT As Integer = 0
        Public Const PileAbutmentPileMODE_ULT As Integer = 1
        Public Footings As New List(Of MOD_Footings.Footing)
        Public ModelType As Integer
        Public Const ModelType_PY As Integer = 0
        Public Const ModelType_FEM As Integer = 1
        Public DeepFNDanalysisMode As Integer = 0
        Public UseDefaultPileAnalysisProfiles As Boolean = False
        Public ViewY As Double
        Public ViewWidth As Double = 2
        Public HydFractureLines As New List(Of MOD_SubwayAlignment.SubwayAlignment)
        Public HydFractureRES As New List(Of MOD_MicroTunnelHYDcalculator.HYDfractureStageResultHolder)
        Public HydCalcSettings As New MOD_MicroTunnelHYDcalculator.MicroTunnelHydraulicFractureCalculator
        Public UnsatResults As New List(Of MOD_UnsaturatedAnalysisSettings.UnsaturatedResults)


        ''' <summary>
        ''' Creates a new instance of the Design Section class
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Creates a new instance of the Design Section class; this includes the creation of a new left wall section and assigns it to an available project
        ''' </summary>
        ''' <param name="SetDefaultB">Indicator flag for whether or not to assign a default design section</param>
        ''' <param name="MyU">The unit to which the new design section is to be assigned</param>
        ''' <param name="p3">The project to which the new design section is to be associated</param>
        ''' <remarks></remarks>
        Public Sub New(ByRef SetDefaultB As Boolean, ByRef MyU As Integer, ByRef p3 As MOD_3D_Project.Project3D_Deep)
            'Use a default design section
            If SetDefaultB Then
                ' p3 is read here, so it must not be Nothing when SetDefaultB is True. When
                ' SetDefaultB is False, p3 and MyU are ignored and only the field initializers
                ' apply.
                CreateNewDesignSection(MyU, p3.WallSections, p3)
            End If
        End Sub

        ''' <summary>
        ''' Returns the number of stages associated with the current design section
        ''' </summary>
        ''' <returns>Integer representing the number of stages for the current design section</returns>
        ''' <remarks></remarks>
        Public Function GetNumberOfStages() As Integer
            ' Staging(0) must exist, because on an empty Staging the List indexer throws. A
            ' missing stage list gives -1, the same value an empty one gives.
            If Staging(0).S Is Nothing Then Return -1
            ' Returns the highest stage index, not the count, so four stages give 3. Only the
            ' stages of wall 0 are counted.
            Return Staging(0).S.Count - 1
        End Function

        ''' <summary>
        ''' Returns the number of wall sections for the current design section
        ''' </summary>
        ''' <returns>The number of wall sections</returns>
        ''' <remarks></remarks>
        Public Function GetNumberOfWalls() As Integer
            ' This is also the highest index: one wall gives 0, a left and a right wall give 1,
            ' and an empty Staging gives -1.
            Return Staging.Count - 1
        End Function

        ''' <summary>
        ''' Returns Ground water object for the current design section; the water profile is not stage dependent on the current left wall section for the design section
        ''' </summary>
        ''' <param name="Windex">The index # of wall section</param>
        ''' <returns>The Ground water object for the particular stage</returns>
        ''' <remarks></remarks>
        Public Function Water(ByRef Windex As Integer) As MODwater.GroundWater
            ' Returns the stage-independent profile of wall Windex. The overload with MyN reads
            ' the profile of a single stage instead.
            Return Staging(Windex).Water
        End Function

        ''' <summary>
        ''' Returns the Ground water object for the current design section; the water profile is stage dependent on the current and left sections for the design section
        ''' </summary>
        ''' <param name="Windex">The index # of wall section</param>
        ''' <param name="MyN">The index # of desired stage</param>
        ''' <returns>The Ground water object for the particular stage</returns>
        ''' <remarks></remarks>
        Public Function Water(ByRef Windex As Integer, ByRef MyN As Integer) As MODwater.GroundWaterStageData
            ' MyN indexes that wall's own stage list. GetNumberOfStages reports only wall 0, so it
            ' bounds MyN only when all walls have the same number of stages.
            Return Staging(Windex).S(MyN).Water
        End Function

        ''' <summary>
        ''' Returns a boolean value indicating if the base wall section object is active in terms of its interaction with the current design section
        ''' </summary>
        ''' <param name="Windex">The index # of wall section</param>
        ''' <param name="MyN">The index # of desired stage</param>
        ''' <returns>A boolean value indicating if the current base section object is active (True)</returns>
        ''' <remarks></remarks>
        Public Function BaseWallIsActive(ByRef Windex As Integer, ByRef MyN As Integer) As Boolean
            BaseWallIsActive = Staging(Windex).S(MyN).BaseWallIsActive
        End Function

        ''' <summary>
        ''' Returns an integer indicating the left wall index in terms of a defined wall index
        ''' </summary>
        ''' <param name="Windex">The index # of wall section</param>
        ''' <returns>An integer defining the stage index in terms of the wall index</returns>
        ''' <remarks></remarks>
        Public Function MyWallIndex(ByRef Windex As Integer) As Integer
            ' The Windex parameters of these accessors are ByRef but never assigned, so the
            ' caller's variable is unchanged. Windex must lie within 0 to GetNumberOfWalls().
            Return Staging(Windex).MyWall.MyWallIndex
        End Function

        ''' <summary>
        ''' Returns a boolean value indicating the presence of a structural wall to the right of the design section
        ''' </summary>
        ''' <param name="Windex">The index # of wall/stage</param>
        ''' <returns>A boolean value indicating the presence (True) of a structure to the right.</returns>
        ''' <remarks></remarks>
        Public Function UseRT_Wall(ByRef Windex As Integer) As Boolean
            Return Staging(Windex).MyWall.UseRT_Wall
        End Function

        ''' <summary>
        ''' Returns an integer value indicating the wall section index in terms of the right wall
        ''' </summary>
        ''' <param name="Windex">The index # of the left wall section</param>
        ''' <returns>The right wall index value</returns>
        ''' <remarks></remarks>
        Public Function MyRT_WallIndex(ByRef Windex As Integer) As Integer
            Return Staging(Windex).MyWall.MyRT_WallIndex
        End Function

        ''' <summary>
        ''' Returns the corresponding wall index for a particular location along the transverse (local x)
        ''' </summary>
        ''' <param name="x">The x-location in which to compare the wall index</param>
        ''' <returns>The index point at the specified location</returns>
        ''' <remarks></remarks>
        Public Function GetWallIndexAtX(ByRef x As Double) As Integer
            'Store the number of walls in memory
            Dim NW As Integer = GetNumberOfWalls()

            'Loop through each wall to determine the range of walls to use
            For i As Integer = 0 To NW

                ' Walls are taken as sorted by X from left to right. With walls at X = 0, 10 and
                ' 20, x = -5, 5 or 10 gives index 0, x = 15 gives 1 and x = 25 gives 2. A point
                ' exactly on a wall after the first belongs to the wall on its left.
                If x <= Staging(i).MyWall.X Then
                    'Use this wall because the x location is less than the current wall's x location
                    Return i
                End If

                ' For every wall but the last, x lies between this wall and the next. The last
                ' wall takes everything beyond it.
                If i < NW Then
                    If x <= Staging(i + 1).MyWall.X Then
                        'Use this wall because the x location is less than the next wall's x location
                        Return i
                    End If
                Else
                    ' With at least one wall, this branch and the one above cover every ordinary
                    ' x, so the loop always returns. The exception is a NaN x, where every
                    ' comparison is False.
                    If x > Staging(i).MyWall.X Then
                        'Use this wall because the x location is greater than the i-th wall's x location
                        Return i
                    End If
                End If

            Next

            ' Reached only when Staging is empty (NW is -1 and the loop does not run) or x is NaN.
            ' Both cases fall back to wall 0.
            Return 0

        End Function

        ''' <summary>
        ''' Adds a right section to the existing design section
        ''' </summary>
        ''' <param name="P3">The project the new right section is to be assigned to</param>
        ''' <remarks></remarks>
        Public Sub AddRightWall(ByRef P3 As MOD_3D_Project.Project3D_Deep)

            'Set the number of walls to 1
            SetNumberOfWalls(1)

            'Setup the right section for the project
            MOD_DeepCommandCenter.DeepCommandCenter.ADD_RIGHTWALL(Staging(0).S, Staging(1).S, ProjectInfo, Me, P3)

        End Sub


    End Class

End Module
End Namespace
