' Fills a slope-stability search settings record from the child elements of an XML node list. A
' single routine first gives five fields fixed defaults, then walks the nodes and copies each
' recognised element's text into the matching field, converting it to integer, double or boolean.
' Point-valued elements are passed to ReadDpointToXML instead of being parsed inline. Fields that
' have no element and no default here keep whatever value S already held. So callers that need a
' clean record must supply one before the call.
Option Strict Off
Option Explicit On
Imports DEEPEX2014.MOD_RENVEVO
Imports DEEPEX2014.MOD_BJERRUM
Imports DEEPEX2014.MOD_VarSmooth
Imports DEEPEX2014.MOD_INTERPOLATE
Imports DEEPEX2014.MOD_SOILS
Imports DEEPEX2014.MOD_TRIG
Imports DEEPEX2014.MOD_DRAW
Imports DEEPEX2014.MOD_VIEWS
Imports DEEPEX2014.MOD_GEOMETRY
Imports System.Math
Imports DEEPEX2014.MOD_STD
Imports dx2dcadModule
Imports MicroStationDGN


Namespace DEEPEX2014
Partial Module MOD_SlopeStabl

    ''' <summary>
    ''' S is the caller's record and is changed in place. The fields are only ever assigned, never
    ''' read, so the order of elements in the XML does not matter. If an element name appears twice,
    ''' the later node's value wins.
    ''' </summary>
    Public Sub ReadSlopeSearchXML(ByRef wn As Xml.XmlNodeList, ByRef S As SlopeSearch)
        ' These five defaults are set before the loop so that XML lacking these newer elements
        ' still loads with defined values. Any matching element later in the loop overwrites them.
        S.UseWavePressures = True
        ' Ru gets 0.5 here, but UseRu is not defaulted. So a file without UseRu leaves that flag
        ' at whatever S held on entry.
        S.Ru = 0.5 'will be overwritten by actual settings if xml file
        S.UseSoftLayerExploration = True
        S.UseWavePressuresOnSurface = False
        S.WaveSurfaceAdjustmentFactor = 0.7
        ' Each node in the list is visited once. Nodes whose LocalName matches no Case, such as
        ' text or whitespace nodes, fall through the Select and are ignored without error.
        For Each noda As Xml.XmlNode In wn
            ' The match is on LocalName, so any namespace prefix on the element is disregarded
            ' when picking the target field.
            Select Case noda.LocalName
                Case "Type"
                    ' CInt on text rounds a fractional value to the nearest integer, with halves
                    ' going to the even neighbour: "2.5" becomes 2 and "3.5" becomes 4.
                    ' Non-numeric text raises an exception that ends the whole read, leaving S
                    ' partly filled.
                    S.Type = CInt(noda.InnerText)
                Case "nIter"
                    S.nIter = CInt(noda.InnerText)
                Case "TOL"
                    ' CDbl parses the text using the current culture. A value written as "0.01"
                    ' may therefore fail or misread where the decimal separator is a comma.
                    S.TOL = CDbl(noda.InnerText)
                Case "xL"
                    S.xL = CDbl(noda.InnerText)
                Case "xR"
                    S.xR = CDbl(noda.InnerText)
                Case "nX"
                    S.nX = CInt(noda.InnerText)
                Case "yT"
                    S.yT = CDbl(noda.InnerText)
                Case "yB"
                    S.yB = CDbl(noda.InnerText)
                Case "nY"
                    S.nY = CInt(noda.InnerText)
                Case "Rotation"
                    S.Rotation = CDbl(noda.InnerText)
                Case "Xc"
                    S.Xc = CDbl(noda.InnerText)
                Case "Yc"
                    S.Yc = CDbl(noda.InnerText)
                Case "DXX"
                    S.DXX = CDbl(noda.InnerText)
                Case "DZZ"
                    S.DZZ = CDbl(noda.InnerText)
                Case "CenterSearchMethod"
                    S.CenterSearchMethod = CInt(noda.InnerText)
                Case "UseUserSurface"
                    ' CBool accepts "True"/"False" in any letter case, and also numeric text,
                    ' where "0" is False and any other number is True. Other text throws.
                    S.UseUserSurface = CBool(noda.InnerText)
                Case "UseExactRadius"
                    S.UseExactRadius = CBool(noda.InnerText)
                Case "R_StartType"
                    S.R_StartType = CInt(noda.InnerText)
                Case "Rs_FromBot"
                    S.Rs_FromBot = CDbl(noda.InnerText)
                Case "Rs_FromSub"
                    S.Rs_FromSub = CDbl(noda.InnerText)
                Case "R_Start"
                    S.R_Start = CDbl(noda.InnerText)
                Case "R_FinType"
                    S.R_FinType = CInt(noda.InnerText)
                Case "Rf_StrP"
                    S.Rf_StrP = CDbl(noda.InnerText)
                Case "Rf_EL"
                    S.Rf_EL = CDbl(noda.InnerText)
                Case "R_Fin"
                    S.R_Fin = CDbl(noda.InnerText)
                Case "nR"
                    S.nR = CInt(noda.InnerText)
                Case "UseRadiiPoints"
                    S.UseRadiiPoints = CBool(noda.InnerText)
                Case "RPstart"
                    ' Unlike the scalar cases, the whole node goes to ReadDpointToXML together
                    ' with the target point field, because a point is stored as structured content
                    ' rather than a single text value.
                    ReadDpointToXML(noda, S.RPstart)
                Case "RPfinish"
                    ReadDpointToXML(noda, S.RPfinish)
                Case "IncludeAct"
                    S.IncludeAct = CBool(noda.InnerText)
                Case "IncludePas"
                    S.IncludePas = CBool(noda.InnerText)
                Case "A_act"
                    S.A_act = CDbl(noda.InnerText)
                Case "A_pas"
                    S.A_pas = CDbl(noda.InnerText)
                Case "Sweep_Act"
                    S.Sweep_Act = CDbl(noda.InnerText)
                Case "Sweep_Pas"
                    S.Sweep_Pas = CDbl(noda.InnerText)
                Case "Sweep_ActUse"
                    S.Sweep_ActUse = CBool(noda.InnerText)
                Case "Sweep_PasUse"
                    S.Sweep_PasUse = CBool(noda.InnerText)
                Case "Sweep_ActN"
                    S.Sweep_ActN = CInt(noda.InnerText)
                Case "Sweep_PasN"
                    S.Sweep_PasN = CInt(noda.InnerText)
                Case "VER_Type"
                    S.VER_Type = CInt(noda.InnerText)
                Case "VER_Ndiv"
                    S.VER_Ndiv = CInt(noda.InnerText)
                Case "SUP_Type"
                    S.SUP_Type = CInt(noda.InnerText)
                Case "UseWallShear"
                    S.UseWallShear = CBool(noda.InnerText)
                Case "UseWallVult"
                    S.UseWallVult = CBool(noda.InnerText)
                Case "DX"
                    S.DX = CDbl(noda.InnerText)
                Case "nMIN"
                    ' nMIN is converted with CDbl, not CInt, so a fractional value in the file is
                    ' kept as written.
                    S.nMIN = CDbl(noda.InnerText)
                Case "L3D_Type"
                    S.L3D_Type = CInt(noda.InnerText)
                Case "L3D_Ymin"
                    S.L3D_Ymin = CDbl(noda.InnerText)
                Case "L3D_Yplus"
                    S.L3D_Yplus = CDbl(noda.InnerText)
                Case "UseSingleRadius"
                    S.UseSingleRadius = CBool(noda.InnerText)
                Case "rSingle"
                    S.rSingle = CDbl(noda.InnerText)
                Case "Option_IncreaseBaseShearDueToTiebacks"
                    S.Option_IncreaseBaseShearDueToTiebacks = CBool(noda.InnerText)
                Case "MP_mEXP"
                    S.MP_mEXP = CDbl(noda.InnerText)
                Case "MP_vEXP"
                    S.MP_vEXP = CDbl(noda.InnerText)
                Case "MP_FSinitial"
                    S.MP_FSinitial = CDbl(noda.InnerText)
                Case "MP_LamdaZero"
                    S.MP_LamdaZero = CDbl(noda.InnerText)
                Case "MP_ApplyForceCorrectionsForNails"
                    S.MP_ApplyForceCorrectionsForNails = CBool(noda.InnerText)
                Case "UseTensionCrack"
                    S.UseTensionCrack = CBool(noda.InnerText)
                Case "Crack_FillWithWater"
                    S.Crack_FillWithWater = CBool(noda.InnerText)
                Case "Crack_Depth"
                    S.Crack_Depth = CDbl(noda.InnerText)
                Case "Crack_Auto"
                    S.Crack_Auto = CBool(noda.InnerText)
                Case "UseBlockAnalysis"
                    S.UseBlockAnalysis = CBool(noda.InnerText)
                Case "BL_PT1"
                    ' The two block-analysis points are read the same way as the radius points
                    ' above, through ReadDpointToXML.
                    ReadDpointToXML(noda, S.BL_PT1)
                Case "BL_PT2"
                    ReadDpointToXML(noda, S.BL_PT2)
                Case "BL_Ndiv"
                    S.BL_Ndiv = CInt(noda.InnerText)
                Case "UseCustomSoilCode"
                    S.UseCustomSoilCode = CBool(noda.InnerText)
                Case "SoilCode_Index"
                    S.SoilCode_Index = CInt(noda.InnerText)
                Case "SoilCode_Case"
                    S.SoilCode_Case = CInt(noda.InnerText)
                Case "SoilNails_CalculateMobilizationFromIteration"
                    S.SoilNails_CalculateMobilizationFromIteration = CBool(noda.InnerText)
                Case "SoilNails_MobilizationInteractionFactor"
                    S.SoilNails_MobilizationInteractionFactor = CDbl(noda.InnerText)
                Case "SoilsNails_MinMobilizationFactor"
                    S.SoilsNails_MinMobilizationFactor = CDbl(noda.InnerText)
                Case "AUTO_Use"
                    S.AUTO_Use = CBool(noda.InnerText)
                Case "AUTO_DXi"
                    S.AUTO_DXi = CDbl(noda.InnerText)
                Case "AUTO_DYi"
                    S.AUTO_DYi = CDbl(noda.InnerText)
                Case "AUTO_nP"
                    S.AUTO_nP = CInt(noda.InnerText)
                Case "AUTO_XLmin"
                    S.AUTO_XLmin = CDbl(noda.InnerText)
                Case "AUTO_XLmax"
                    S.AUTO_XLmax = CDbl(noda.InnerText)
                Case "AUTO_XRmin"
                    S.AUTO_XRmin = CDbl(noda.InnerText)
                Case "AUTO_XRmax"
                    S.AUTO_XRmax = CDbl(noda.InnerText)
                Case "AUTO_MaxIter"
                    S.AUTO_MaxIter = CInt(noda.InnerText)
                Case "AUTO_MultiSurface"
                    S.AUTO_MultiSurface = CBool(noda.InnerText)
                Case "AUTO_MultiThread"
                    S.AUTO_MultiThread = CBool(noda.InnerText)
                Case "ForceTolerance"
                    S.ForceTolerance = CDbl(noda.InnerText)
                Case "ExamineForceTol"
                    S.ExamineForceTol = CBool(noda.InnerText)
                Case "UseFactorForTiebackShear"
                    S.UseFactorForTiebackShear = CBool(noda.InnerText)
                Case "FactorTiebackShear"
                    S.FactorTiebackShear = CDbl(noda.InnerText)
                Case "IgnoreTiebackNormalAtWall"
                    S.IgnoreTiebackNormalAtWall = CBool(noda.InnerText)
                Case "UseAvailableNailShearMethod"
                    S.UseAvailableNailShearMethod = CBool(noda.InnerText)
                Case "LimitNegativeAngle"
                    S.LimitNegativeAngle = CBool(noda.InnerText)
                Case "NegAngLim"
                    S.NegAngLim = CDbl(noda.InnerText)
                Case "ForceUltimateWallShear"
                    S.ForceUltimateWallShear = CBool(noda.InnerText)
                Case "UseWavePressures"
                    ' This replaces the True default set before the loop, but only when the
                    ' element is present.
                    S.UseWavePressures = CBool(noda.InnerText)
                Case "UseRu"
                    S.UseRu = CBool(noda.InnerText)
                Case "Ru"
                    ' This replaces the 0.5 default from the top of the routine when the file
                    ' carries its own Ru value.
                    S.Ru = CDbl(noda.InnerText)
                Case "LimitAngleSmall"
                    S.LimitAngleSmall = CBool(noda.InnerText)
                Case "PosAngLim"
                    S.PosAngLim = CDbl(noda.InnerText)
                Case "HoekBrownMode"
                    S.HoekBrownMode = CInt(noda.InnerText)
                Case "SOILREINF_TYPE"
                    S.SOILREINF_TYPE = CInt(noda.InnerText)
                Case "AngleConstraintsEnabled"
                    S.AngleConstraintsEnabled = CBool(noda.InnerText)
                Case "MinAngle"
                    S.MinAngle = CDbl(noda.InnerText)
                Case "MaxAngle"
                    S.MaxAngle = CDbl(noda.InnerText)
                Case "AutoSearchAlgorithm"
                    S.AutoSearchAlgorithm = CInt(noda.InnerText)
                Case "UseSoftLayerExploration"
                    ' Together with UseWavePressuresOnSurface and WaveSurfaceAdjustmentFactor
                    ' below, this is one of the defaulted settings. A missing element yields True,
                    ' False and 0.7 respectively rather than the prior contents of S.
                    S.UseSoftLayerExploration = CBool(noda.InnerText)
                Case "UseWavePressuresOnSurface"
                    S.UseWavePressuresOnSurface = CBool(noda.InnerText)
                Case "WaveSurfaceAdjustmentFactor"
                    S.WaveSurfaceAdjustmentFactor = CDbl(noda.InnerText)
                Case "DrivingSideMode"
                    ' DrivingSideMode has no default in this routine. Without the element, it
                    ' keeps the value S carried in.
                    S.DrivingSideMode = CInt(noda.InnerText)
            End Select
        Next noda

    End Sub

End Module
End Namespace
