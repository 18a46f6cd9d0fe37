' Manages slope-stability search settings: it interprets the integer center-search method, works
' out the trial circle center, copies a SlopeSearch settings object and writes one to XML. The
' method codes 0 to 5 from the constants below are tested as literals in the Select Case blocks of
' the first three routines. Those routines tell a caller whether a single center is used and
' whether coordinates are absolute, and SlopeCenterAdjustCenter turns the stored search values
' into the actual center. CopySlopeSearch and WriteSlopeSearchToXML each list the SlopeSearch
' fields one by one, so a field added to SlopeSearch has to be added to both to survive a copy or
' a save.
Imports DeepEx2011_3

Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports CSharp2VB
Imports papb


Imports GeometryLibNetBasic.Coordinates
Imports GeometryLibNetBasic.Geometries
Imports GeometryLibNetBasic.Lines
Imports GeometryLibNetBasic.Transformations
Imports MathNet.Numerics.LinearAlgebra
Imports MathNet.Numerics.LinearAlgebra.Double
Imports MathNet.Numerics.LinearAlgebra.Double.Solvers
Imports MathNet.Numerics.LinearAlgebra.Solvers

Imports DeepEx2014.FUNCTIONS_MATH
Imports DeepEx2014.MOD_GLOBAL
Imports DeepEx2014.MOD_DesignSectionClass


Imports DeepEx2014.MOD_SmallStrainsFEBrick

Namespace DEEPEX2014
Partial Public Module MOD_SlopeStabl
    ''' <summary>
    ''' Center-search method codes; the Select Case blocks below use the same numbers as literals,
    ''' so a renumbered constant must be changed there too. Codes 0 and 2 search a rectangle grid, 1
    ''' and 3 to 5 a single point, and 2 and 3 are measured from the wall.
    ''' </summary>
    Public Const CenterSearch_RectExactCoord = 0
    Public Const CenterSearch_SinglePT_ExactCoord = 1
    Public Const CenterSearch_Rect_RelativeToWall = 2
    Public Const CenterSearch_SinglePT_RelativeToWall = 3
    Public Const CenterSearch_SinglePT_LowestSupportLeft = 4
    Public Const CenterSearch_SinglePT_LowestSupportRight = 5

    ''' <summary>
    ''' Module-level flag with a default of True, shared by every caller of this module.
    ''' </summary>
    Public ExamineForWeakLayersOnClick As Boolean = True
    ''' <summary>
    ''' Shared list of sliding-surface sets, created once with the module and kept between calls.
    ''' </summary>
    Public MyGlobalSlideSets As New List(Of AutoSlopeSlidingSurfaceSet)

    ''' <summary>
    ''' Returns True for the single-point methods 1, 3, 4 and 5 and False for the grid methods 0 and
    ''' 2. A code outside 0 to 5 matches no Case, so output keeps its default and the result is
    ''' False.
    ''' </summary>
    Public Function SlopeReturnUseSingleCenterRad(ByRef CenterSearchMethod As Integer, ByRef UseSingleCentr As Boolean) As Boolean

        Dim output As Boolean
        Select Case CenterSearchMethod
            Case 0
                output = False
            Case 1
                output = True
            Case 2
                output = False
            Case 3
                output = True
            Case 4
                output = True
            Case 5
                output = True
        End Select
        Return output
    End Function
    ''' <summary>
    ''' Returns True where the stored center is in absolute coordinates (0, 1, 4, 5) and False where
    ''' it is an offset from the wall (2, 3). An unknown code also gives False, which a caller reads
    ''' as wall-relative.
    ''' </summary>
    Public Function SlopeReturnUseExactCoord(ByRef CenterSearchMethod As Integer, ByRef UseSingleCentr As Boolean) As Boolean
        Dim output As Boolean
        Select Case CenterSearchMethod
            Case 0
                output = True
            Case 1
                output = True
            Case 2
                output = False
            Case 3
                output = False
            Case 4
                output = True
            Case 5
                output = True
        End Select
        Return output
    End Function
    ''' <summary>
    ''' Writes the trial center into the ByRef Xc and Zc. For absolute methods it takes the stored
    ''' Xc and Yc directly, and the search's Y becomes the section's Z. For wall-relative methods it
    ''' adds the stored xL and yT offsets to the wall of the first stage. For an unknown code
    ''' neither output is assigned, so the caller's values stay unchanged.
    ''' </summary>
    Public Sub SlopeCenterAdjustCenter(ByRef CenterSearchMethod As Integer, ByRef DS As DesignSection, ByRef MyN As Integer, ByRef tempSLope As SlopeSearch, ByRef Xc As Double, ByRef Zc As Double)

        Select Case CenterSearchMethod
            Case 0
                Xc = tempSLope.Xc
                Zc = tempSLope.Yc
            Case 1
                Xc = tempSLope.Xc
                Zc = tempSLope.Yc
            Case 2
                ' Only stage 0's wall is the reference, so DS.Staging(0).MyWall must exist.
                ' Example: wall X = 10, wall Top = 0, xL = -5, yT = 3 gives Xc = 5 and Zc = 3.
                Xc = DS.Staging(0).MyWall.X + tempSLope.xL
                Zc = DS.Staging(0).MyWall.Top + tempSLope.yT
            Case 3
                Xc = DS.Staging(0).MyWall.X + tempSLope.xL
                Zc = DS.Staging(0).MyWall.Top + tempSLope.yT
            Case 4
                Xc = tempSLope.Xc
                Zc = tempSLope.Yc
            Case 5
                Xc = tempSLope.Xc
                Zc = tempSLope.Yc
        End Select


    End Sub

    ''' <summary>
    ''' Copies the settings of S1 into the existing object S2, one field at a time, and leaves S1
    ''' untouched. S2 must already be created, because only its members are assigned.
    ''' </summary>
    Public Sub CopySlopeSearch(ByRef S1 As SlopeSearch, ByRef S2 As SlopeSearch, ByRef OptionCopyCodeCase As Boolean)


        S2.Type = S1.Type     ' 0=radial, 1=plane
        S2.nIter = S1.nIter
        S2.TOL = S1.TOL
        S2.xL = S1.xL
        S2.xR = S1.xR
        S2.nX = S1.nX
        S2.yT = S1.yT
        S2.yB = S1.yB
        S2.nY = S1.nY
        S2.Rotation = S1.Rotation
        S2.Xc = S1.Xc
        S2.Yc = S1.Yc
        S2.DXX = S1.DXX
        S2.DZZ = S1.DZZ
        S2.CenterSearchMethod = S1.CenterSearchMethod
        S2.UseUserSurface = S1.UseUserSurface

        S2.UseExactRadius = S1.UseExactRadius
        S2.R_StartType = S1.R_StartType
        S2.Rs_FromBot = S1.Rs_FromBot
        S2.Rs_FromSub = S1.Rs_FromSub
        S2.R_Start = S1.R_Start
        S2.R_FinType = S1.R_FinType
        S2.Rf_StrP = S1.Rf_StrP
        S2.Rf_EL = S1.Rf_EL
        S2.R_Fin = S1.R_Fin
        S2.nR = S1.nR
        S2.UseRadiiPoints = S1.UseRadiiPoints
        ' The radius points are copied by coordinate into S2's own RPstart and RPfinish rather
        ' than by assigning the points themselves.
        S2.RPstart.X = S1.RPstart.X
        S2.RPstart.Y = S1.RPstart.Y
        S2.RPfinish.X = S1.RPfinish.X
        S2.RPfinish.Y = S1.RPfinish.Y


        S2.IncludeAct = S1.IncludeAct
        S2.IncludePas = S1.IncludePas
        S2.A_act = S1.A_act
        S2.A_pas = S1.A_pas
        S2.Sweep_Act = S1.Sweep_Act
        S2.Sweep_Pas = S1.Sweep_Pas
        S2.Sweep_ActUse = S1.Sweep_ActUse
        S2.Sweep_PasUse = S1.Sweep_PasUse
        S2.Sweep_ActN = S1.Sweep_ActN
        S2.Sweep_PasN = S1.Sweep_PasN

        S2.VER_Type = S1.VER_Type
        S2.VER_Ndiv = S1.VER_Ndiv

        S2.SUP_Type = S1.SUP_Type
        S2.UseWallShear = S1.UseWallShear
        S2.UseWallVult = S1.UseWallVult


        S2.DX = S1.DX
        S2.nMIN = S1.nMIN
        S2.L3D_Type = S1.L3D_Type
        S2.L3D_Ymin = S1.L3D_Ymin
        S2.L3D_Yplus = S1.L3D_Yplus
        S2.CenterSearchMethod = S1.CenterSearchMethod
        S2.UseSingleRadius = S1.UseSingleRadius
        S2.rSingle = S1.rSingle
        S2.Option_IncreaseBaseShearDueToTiebacks = S1.Option_IncreaseBaseShearDueToTiebacks

        S2.MP_mEXP = S1.MP_mEXP
        S2.MP_vEXP = S1.MP_vEXP
        S2.MP_FSinitial = S1.MP_FSinitial
        S2.MP_LamdaZero = S1.MP_LamdaZero
        S2.MP_ApplyForceCorrectionsForNails = S1.MP_ApplyForceCorrectionsForNails

        S2.UseTensionCrack = S1.UseTensionCrack
        S2.Crack_FillWithWater = S1.Crack_FillWithWater

        S2.Crack_Depth = S1.Crack_Depth
        S2.Crack_Auto = S1.Crack_Auto

        S2.UseBlockAnalysis = S1.UseBlockAnalysis
        S2.BL_PT1 = S1.BL_PT1
        S2.BL_PT2 = S1.BL_PT2
        S2.BL_Ndiv = S1.BL_Ndiv

        ' The soil-code choice is copied only when asked for; otherwise S2 keeps its own
        ' UseCustomSoilCode, SoilCode_Index and SoilCode_Case.
        If OptionCopyCodeCase = True Then
            S2.UseCustomSoilCode = S1.UseCustomSoilCode
            S2.SoilCode_Index = S1.SoilCode_Index
            S2.SoilCode_Case = S1.SoilCode_Case

        End If

        ' From here on the fields are copied again whatever the value of OptionCopyCodeCase.
        S2.SoilNails_CalculateMobilizationFromIteration = S1.SoilNails_CalculateMobilizationFromIteration
        S2.SoilNails_MobilizationInteractionFactor = S1.SoilNails_MobilizationInteractionFactor
        S2.SoilsNails_MinMobilizationFactor = S1.SoilsNails_MinMobilizationFactor


        ' Settings for the automatic surface search: step sizes, the number of points, the left
        ' and right x limits, the iteration cap, and the threading and multi-surface switches.
        S2.AUTO_Use = S1.AUTO_Use
        S2.AUTO_DXi = S1.AUTO_DXi
        S2.AUTO_DYi = S1.AUTO_DYi
        S2.AUTO_nP = S1.AUTO_nP
        S2.AUTO_XLmin = S1.AUTO_XLmin
        S2.AUTO_XLmax = S1.AUTO_XLmax
        S2.AUTO_XRmin = S1.AUTO_XRmin
        S2.AUTO_XRmax = S1.AUTO_XRmax
        S2.AUTO_MaxIter = S1.AUTO_MaxIter
        S2.AUTO_MultiThread = S1.AUTO_MultiThread
        S2.AUTO_MultiSurface = S1.AUTO_MultiSurface

        S2.ForceTolerance = S1.ForceTolerance
        S2.ExamineForceTol = S1.ExamineForceTol



        S2.AutoSearchAlgorithm = S1.AutoSearchAlgorithm

        S2.UseFactorForTiebackShear = S1.UseFactorForTiebackShear
        S2.FactorTiebackShear = S1.FactorTiebackShear
        S2.IgnoreTiebackNormalAtWall = S1.IgnoreTiebackNormalAtWall
        S2.UseAvailableNailShearMethod = S1.UseAvailableNailShearMethod
        S2.LimitNegativeAngle = S1.LimitNegativeAngle
        S2.NegAngLim = S1.NegAngLim
        S2.LimitAngleSmall = S1.LimitAngleSmall
        S2.PosAngLim = S1.PosAngLim
        S2.AngleConstraintsEnabled = S1.AngleConstraintsEnabled
        S2.MinAngle = S1.MinAngle
        S2.MaxAngle = S1.MaxAngle
        S2.UseSoftLayerExploration = S1.UseSoftLayerExploration
        S2.ForceUltimateWallShear = S1.ForceUltimateWallShear

        S2.UseWavePressures = S1.UseWavePressures
        S2.UseWavePressuresOnSurface = S1.UseWavePressuresOnSurface
        S2.WaveSurfaceAdjustmentFactor = S1.WaveSurfaceAdjustmentFactor
        S2.DrivingSideMode = S1.DrivingSideMode

        S2.UseRu = S1.UseRu
        S2.Ru = S1.Ru
        S2.HoekBrownMode = S1.HoekBrownMode
        S2.SOILREINF_TYPE = S1.SOILREINF_TYPE

    End Sub

    ''' <summary>
    ''' Writes S as one element named GENNAME with an ID attribute. Each setting becomes a child
    ''' element whose text comes from Visual Basic's implicit conversion of the field to String.
    ''' Points are written as nested elements by WriteDpointToXML. Unlike CopySlopeSearch, this
    ''' writes the soil-code fields every time.
    ''' </summary>
    Public Sub WriteSlopeSearchToXML(ByRef w As System.Xml.XmlWriter, ByRef S As SlopeSearch, ByRef GENNAME As String, ByRef ID As String)
        ' The element opened here stays open until WriteEndElement at the end, so every element
        ' written in between is nested inside it.
        w.WriteStartElement(GENNAME)
        w.WriteAttributeString("ID", ID)

        w.WriteElementString("Type", S.Type)     ' 0=radial, 1=plane
        w.WriteElementString("nIter", S.nIter)
        w.WriteElementString("TOL", S.TOL)
        w.WriteElementString("xL", S.xL)
        w.WriteElementString("xR", S.xR)
        w.WriteElementString("nX", S.nX)
        w.WriteElementString("yT", S.yT)
        w.WriteElementString("yB", S.yB)
        w.WriteElementString("nY", S.nY)
        w.WriteElementString("Rotation", S.Rotation)
        w.WriteElementString("Xc", S.Xc)
        w.WriteElementString("Yc", S.Yc)
        w.WriteElementString("DXX", S.DXX)
        w.WriteElementString("DZZ", S.DZZ)
        w.WriteElementString("CenterSearchMethod", S.CenterSearchMethod)
        w.WriteElementString("UseUserSurface", S.UseUserSurface)

        w.WriteElementString("UseExactRadius", S.UseExactRadius)
        w.WriteElementString("R_StartType", S.R_StartType)
        w.WriteElementString("Rs_FromBot", S.Rs_FromBot)
        w.WriteElementString("Rs_FromSub", S.Rs_FromSub)
        w.WriteElementString("R_Start", S.R_Start)
        w.WriteElementString("R_FinType", S.R_FinType)
        w.WriteElementString("Rf_StrP", S.Rf_StrP)
        w.WriteElementString("Rf_EL", S.Rf_EL)
        w.WriteElementString("R_Fin", S.R_Fin)
        w.WriteElementString("nR", S.nR)
        w.WriteElementString("UseRadiiPoints", S.UseRadiiPoints)
        ' Each radius point gets its own element name, with "pt" as the inner name passed to
        ' WriteDpointToXML.
        WriteDpointToXML(w, S.RPstart, "RPstart", "pt")
        WriteDpointToXML(w, S.RPfinish, "RPfinish", "pt")

        w.WriteElementString("IncludeAct", S.IncludeAct)
        w.WriteElementString("IncludePas", S.IncludePas)
        w.WriteElementString("A_act", S.A_act)
        w.WriteElementString("A_pas", S.A_pas)
        w.WriteElementString("Sweep_Act", S.Sweep_Act)
        w.WriteElementString("Sweep_Pas", S.Sweep_Pas)
        w.WriteElementString("Sweep_ActUse", S.Sweep_ActUse)
        w.WriteElementString("Sweep_PasUse", S.Sweep_PasUse)
        w.WriteElementString("Sweep_ActN", S.Sweep_ActN)
        w.WriteElementString("Sweep_PasN", S.Sweep_PasN)

        w.WriteElementString("VER_Type", S.VER_Type)
        w.WriteElementString("VER_Ndiv", S.VER_Ndiv)

        w.WriteElementString("SUP_Type", S.SUP_Type)
        w.WriteElementString("UseWallShear", S.UseWallShear)
        w.WriteElementString("UseWallVult", S.UseWallVult)


        w.WriteElementString("DX", S.DX)
        w.WriteElementString("nMIN", S.nMIN)
        w.WriteElementString("L3D_Type", S.L3D_Type)
        w.WriteElementString("L3D_Ymin", S.L3D_Ymin)
        w.WriteElementString("L3D_Yplus", S.L3D_Yplus)
        w.WriteElementString("CenterSearchMethod", S.CenterSearchMethod)
        w.WriteElementString("UseSingleRadius", S.UseSingleRadius)
        w.WriteElementString("rSingle", S.rSingle)
        w.WriteElementString("Option_IncreaseBaseShearDueToTiebacks", S.Option_IncreaseBaseShearDueToTiebacks)
        w.WriteElementString("MP_mEXP", S.MP_mEXP)
        w.WriteElementString("MP_vEXP", S.MP_vEXP)
        w.WriteElementString("MP_FSinitial", S.MP_FSinitial)
        w.WriteElementString("MP_LamdaZero", S.MP_LamdaZero)
        w.WriteElementString("MP_ApplyForceCorrectionsForNails", S.MP_ApplyForceCorrectionsForNails)


        w.WriteElementString("UseTensionCrack", S.UseTensionCrack)
        w.WriteElementString("Crack_FillWithWater", S.Crack_FillWithWater)
        w.WriteElementString("Crack_Depth", S.Crack_Depth)
        w.WriteElementString("Crack_Auto", S.Crack_Auto)
        w.WriteElementString("UseBlockAnalysis", S.UseBlockAnalysis)
        ' The block-analysis points use the inner names "pt1" and "pt2", so a reader must look for
        ' those names and not "pt".
        WriteDpointToXML(w, S.BL_PT1, "BL_PT1", "pt1")
        WriteDpointToXML(w, S.BL_PT2, "BL_PT2", "pt2")
        w.WriteElementString("BL_Ndiv", S.BL_Ndiv)
        w.WriteElementString("UseCustomSoilCode", S.UseCustomSoilCode)
        w.WriteElementString("SoilCode_Index", S.SoilCode_Index)
        w.WriteElementString("SoilCode_Case", S.SoilCode_Case)
        w.WriteElementString("SoilNails_CalculateMobilizationFromIteration", S.SoilNails_CalculateMobilizationFromIteration)
        w.WriteElementString("SoilNails_MobilizationInteractionFactor", S.SoilNails_MobilizationInteractionFactor)
        w.WriteElementString("SoilsNails_MinMobilizationFactor", S.SoilsNails_MinMobilizationFactor)

        ' The automatic-search settings are written here as a group. Their order differs a little
        ' from CopySlopeSearch, but the tag names match the field names.
        w.WriteElementString("AUTO_Use", S.AUTO_Use)
        w.WriteElementString("AUTO_DXi", S.AUTO_DXi)
        w.WriteElementString("AUTO_DYi", S.AUTO_DYi)
        w.WriteElementString("AUTO_nP", S.AUTO_nP)
        w.WriteElementString("AUTO_XLmin", S.AUTO_XLmin)
        w.WriteElementString("AUTO_XLmax", S.AUTO_XLmax)
        w.WriteElementString("AUTO_XRmin", S.AUTO_XRmin)
        w.WriteElementString("AUTO_XRmax", S.AUTO_XRmax)

        w.WriteElementString("AUTO_MaxIter", S.AUTO_MaxIter)
        w.WriteElementString("AUTO_MultiSurface", S.AUTO_MultiSurface)
        w.WriteElementString("AUTO_MultiThread", S.AUTO_MultiThread)

        w.WriteElementString("ForceTolerance", S.ForceTolerance)
        w.WriteElementString("ExamineForceTol", S.ExamineForceTol)

        w.WriteElementString("UseFactorForTiebackShear", S.UseFactorForTiebackShear)
        w.WriteElementString("FactorTiebackShear", S.FactorTiebackShear)
        w.WriteElementString("IgnoreTiebackNormalAtWall", S.IgnoreTiebackNormalAtWall)
        w.WriteElementString("UseAvailableNailShearMethod", S.UseAvailableNailShearMethod)
        w.WriteElementString("LimitNegativeAngle", S.LimitNegativeAngle)
        w.WriteElementString("NegAngLim", S.NegAngLim)
        w.WriteElementString("ForceUltimateWallShear", S.ForceUltimateWallShear)

        w.WriteElementString("UseWavePressures", S.UseWavePressures)
        w.WriteElementString("UseRu", S.UseRu)
        w.WriteElementString("Ru", S.Ru)
        w.WriteElementString("LimitAngleSmall", S.LimitAngleSmall)
        w.WriteElementString("PosAngLim", S.PosAngLim)
        ' The tag name "HoekBrownModel" differs from the field HoekBrownMode, so code that reads
        ' this XML back must match that exact tag.
        w.WriteElementString("HoekBrownModel", S.HoekBrownMode)
        w.WriteElementString("SOILREINF_TYPE", S.SOILREINF_TYPE)

        w.WriteElementString("AngleConstraintsEnabled", S.AngleConstraintsEnabled)
        w.WriteElementString("MinAngle", S.MinAngle)
        w.WriteElementString("MaxAngle", S.MaxAngle)

        w.WriteElementString("AutoSearchAlgorithm", S.AutoSearchAlgorithm)
        w.WriteElementString("UseSoftLayerExploration", S.UseSoftLayerExploration)

        w.WriteElementString("UseWavePressuresOnSurface", S.UseWavePressuresOnSurface)
        w.WriteElementString("WaveSurfaceAdjustmentFactor", S.WaveSurfaceAdjustmentFactor)

        w.WriteElementString("DrivingSideMode", S.DrivingSideMode)

        ' Closes the GENNAME element opened at the start, leaving the writer positioned for the
        ' caller's next sibling element.
        w.WriteEndElement()

    End Sub

End Module
End Namespace
