Imports System.Xml

Namespace DEEPEX2014
Public Module MOD_TunnelCostEstimator
    Public Class TunnelCostEstimator

        ''' <summary>
        ''' Select Case in the cost functions matches on these values, and some branches test the
        ''' literals 0, 2 and 3 directly, so they must not be renumbered.
        ''' </summary>
        Public Const TYPE_METHOD_CONVENTIONAL_NATM As Integer = 0
        Public Const TYPE_METHOD_MIXED As Integer = 1
        Public Const TYPE_METHOD_TBM_HARD As Integer = 2
        Public Const TYPE_METHOD_TBM_SOFT As Integer = 3
        Public Const TYPE_METHOD_MICROTUNNEL As Integer = 4


        ''' <summary>
        ''' These also choose the wall cost multiplier in StationCostEstimate.
        ''' </summary>
        Public Const PURPOSE_SUBWAY As Integer = 0
        Public Const PURPOSE_WATER As Integer = 1
        Public Const PURPOSE_HIGHWAY As Integer = 2
        Public Const PURPOSE_MICROTUNNEL As Integer = 3

        Public AnalysisType As Integer = 0
        Public Const AnalysisType_PlanningLevel As Integer = 1

        Public CostCurveSelectionMethod As Integer = 0
        Public Const CostCurve_Automatic As Integer = 0
        Public Const CostCurve_User As Integer = 1

        Public CostCurveUser As Double = 75.0

        Public InflationFactor As Double = 1.5  'escalates 2008 prices

        ''' <summary>
        ''' The three weights sum to 1.0, which keeps a weighted sum of 0-100 curve values on the
        ''' 0-100 scale.
        ''' </summary>
        Public WeighFactorGeology As Double = 0.35
        Public WeighFactorMaterialCost As Double = 0.15
        Public WeighFactorLaborEquipmentCost As Double = 0.5

        Public LocationCostMethod As Integer = 0
        Public Const Location_FromLocalFactors As Integer = 0
        Public Const Location_UserDefinedMultiplier As Integer = 1

        Public LocationCostMultiplier As Double = 1

#Region "XML"
        ''' <summary>
        ''' Values are written with CStr and read back with CDbl and CInt, all using the current
        ''' culture. A file must be read under the same decimal separator it was written with.
        ''' </summary>
        Sub WriteToXML(ByRef w As XmlWriter, ByRef GENNAME As String, ByRef ID As String)

            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("AnalysisType", CStr(AnalysisType))
            w.WriteElementString("CostCurveSelectionMethod", CStr(CostCurveSelectionMethod))
            w.WriteElementString("CostCurveUser", CStr(CostCurveUser))
            w.WriteElementString("InflationFactor", CStr(InflationFactor))
            w.WriteElementString("WeighFactorGeology", CStr(WeighFactorGeology))
            w.WriteElementString("WeighFactorMaterialCost", CStr(WeighFactorMaterialCost))
            w.WriteElementString("WeighFactorLaborEquipmentCost", CStr(WeighFactorLaborEquipmentCost))
            w.WriteElementString("LocationCostMethod", CStr(LocationCostMethod))
            w.WriteElementString("LocationCostMultiplier", CStr(LocationCostMultiplier))
            w.WriteEndElement()

        End Sub

        ''' <summary>
        ''' wn is expected to be the child nodes of the element written by WriteToXML, and the ID
        ''' attribute is not read. Unknown names are skipped and absent ones keep their current
        ''' values. Non-numeric text throws InvalidCastException.
        ''' </summary>
        Sub ReadXML(ByRef wn As XmlNodeList)

            For Each nn As XmlNode In wn
                Select Case nn.LocalName
                    Case "AnalysisType" : AnalysisType = CInt(nn.InnerText)
                    Case "CostCurveSelectionMethod" : CostCurveSelectionMethod = CInt(nn.InnerText)
                    Case "CostCurveUser" : CostCurveUser = CDbl(nn.InnerText)
                    Case "InflationFactor" : InflationFactor = CDbl(nn.InnerText)
                    Case "WeighFactorGeology" : WeighFactorGeology = CDbl(nn.InnerText)
                    Case "WeighFactorMaterialCost" : WeighFactorMaterialCost = CDbl(nn.InnerText)
                    Case "WeighFactorLaborEquipmentCost" : WeighFactorLaborEquipmentCost = CDbl(nn.InnerText)
                    Case "LocationCostMethod" : LocationCostMethod = CInt(nn.InnerText)
                    Case "LocationCostMultiplier" : LocationCostMultiplier = CDbl(nn.InnerText)
                End Select
            Next

        End Sub
#End Region

        ''' <summary>
        ''' D is in feet when MyI.UnitSystem is 1 and in meters otherwise, and the result is per
        ''' foot or per meter to match. Example: a 5 m (16.4 ft) water tunnel by the conventional
        ''' method at CostCurve 75 gives 10.96 thousand per meter. Times 1000 and InflationFactor
        ''' 1.5 that is about 16,446 per meter, or 5,013 per foot in the feet system.
        ''' </summary>
        Public Function CostTunnelPerUnitLengthBase(ByRef D As Double, ByRef TYPE As Integer, ByRef MyPurpose As Integer, ByRef MyI As MODprojectInfo.ProjectInformation, Optional ByVal CostCurve As Double = 75.0) As Double
            'DEPRECATED

            Dim D_m As Double = D
            If MyI.UnitSystem = 1 Then
                ' The cost curves take the diameter in meters.
                D_m *= 0.3048
            End If

            Dim DL As Double = CostTunnel2008(D_m, MyPurpose, TYPE, CostCurve) * 1000

            ' An unknown purpose or method gives -1 from CostTunnel2008, and it stays negative
            ' after scaling (-1500 per meter with InflationFactor 1.5). A negative result
            ' therefore marks an unmatched case.
            DL *= Me.InflationFactor 'scales to XX dollars

            'back to 1 ft
            If MyI.UnitSystem = 1 Then
                ' One foot is 0.3048 m, so multiplying a per-meter cost by 0.3048 gives the
                ' per-foot cost.
                DL *= 0.3048
            End If

            Return DL

        End Function

        Public Shared Function CostTunnel2008(ByRef Dm As Double, ByRef MyPurpose As Integer, ByRef MyType As Integer, Optional ByRef CostCurve As Double = 75.0) As Double
            'DEPRECATED
            'cost of tunneling methods with base cost on a 23 foot diameter subway tunnel
            'in 1000 of dollars per meter
            'costcurve is a scale factor that vary the cost within +/- 20%
            Select Case MyPurpose
                Case TunnelCostEstimator.PURPOSE_SUBWAY
                    Return CostSubwayTunnels2008dollars(Dm, MyType, CostCurve)
                Case TunnelCostEstimator.PURPOSE_HIGHWAY
                    Return CosthighwayTunnels2008dollars(Dm, MyType, CostCurve)
                Case TunnelCostEstimator.PURPOSE_WATER
                    Return CostWaterTunnels2008dollars(Dm, MyType, CostCurve)
                Case TunnelCostEstimator.PURPOSE_MICROTUNNEL
                    Return CostMicroTunnels2008dollars(Dm, MyType, CostCurve)
            End Select

            ' Reached only for a purpose other than the four PURPOSE_ constants.
            Return -1

        End Function

        ''' <summary>
        ''' There is no branch for TYPE_METHOD_MICROTUNNEL, so that method and any unknown TYPE
        ''' return -1. No return type is declared, so the result comes back as an Object holding a
        ''' Double.
        ''' </summary>
        Public Shared Function CostWaterTunnels2008dollars(ByRef Dm As Double, ByRef TYPE As Integer, Optional ByVal CostCurve As Double = 100.0)
            'cost of tunneling methods with base cost on a 23 foot diameter subway tunnel
            'in 1000 of dollars per meter
            'costcurve is a scale factor that vary the cost within +/- 20%
            Select Case TYPE
                Case TunnelCostEstimator.TYPE_METHOD_CONVENTIONAL_NATM
                    Return CostWaterTunnels2008dollars_Conventional(Dm, CostCurve)
                Case TunnelCostEstimator.TYPE_METHOD_MIXED
                    Return CostWaterTunnels2008dollars_Mixed(Dm, CostCurve)
                Case TunnelCostEstimator.TYPE_METHOD_TBM_HARD
                    Return CostWaterTunnels2008dollars_TBM_HardRock(Dm, CostCurve)
                Case TunnelCostEstimator.TYPE_METHOD_TBM_SOFT
                    Return CostWaterTunnels2008dollars_TBM_SoftGround(Dm, CostCurve)

            End Select

            Return -1

        End Function

        Public Shared Function CostWaterTunnels2008dollars_Mixed(ByRef Dm As Double, Optional ByVal CostCurve As Double = 100.0)
            'https://www.hec.usace.army.mil/confluence/pathdocs/display/EN/EN1110-2-0138__Mined+Tunnels
            '[USD 2019]
            'interpolate between cost curves if necessary
            Dim high As Double = CostWaterTunnels2008dollars_HighMixed(Dm)
            Dim low As Double = CostWaterTunnels2008dollars_LowMixed(Dm)

            ' CostCurve 0 returns the Low curve, 100 returns the High curve, and values in between
            ' interpolate linearly. Values outside 0-100 extrapolate past either curve. For Dm =
            ' 6, Low = 19.55 and High = 42.39, so CostCurve 75 gives 19.55 + 22.84 * 0.75 = 36.68.
            Return low + (high - low) * CostCurve / 100


        End Function

        Public Shared Function CostWaterTunnels2008dollars_HighMixed(ByRef Dm As Double) As Double
            'https://www.hec.usace.army.mil/confluence/pathdocs/display/EN/EN1110-2-0138__Mined+Tunnels
            '[2011]
            Return 7.5 + Dm * (61 - 7.5) / (30.2 - 21)

        End Function

        Public Shared Function CostWaterTunnels2008dollars_LowMixed(ByRef Dm As Double) As Double
            'https://www.hec.usace.army.mil/confluence/pathdocs/display/EN/EN1110-2-0138__Mined+Tunnels
            '[2011]
            Return 5 + Dm * (25 - 5) / (35.25 - 27)

        End Function

        Public Shared Function CostWaterTunnels2008dollars_Conventional(ByRef Dm As Double, Optional ByVal CostCurve As Double = 100.0)
            'https://www.hec.usace.army.mil/confluence/pathdocs/display/EN/EN1110-2-0138__Mined+Tunnels
            '[2011]
            'interpolate between cost curves if necessary
            Dim high As Double = CostWaterTunnels2008dollars_HighConventional(Dm)
            Dim low As Double = CostWaterTunnels2008dollars_LowConventional(Dm)

            Return low + (high - low) * CostCurve / 100

        End Function

        Public Shared Function CostWaterTunnels2008dollars_HighConventional(ByRef Dm As Double) As Double
            'https://www.hec.usace.army.mil/confluence/pathdocs/display/EN/EN1110-2-0138__Mined+Tunnels
            '[2011]
            Return 1.75 + Dm * (14 - 1.75) / (24.75 - 19)
        End Function
        Public Shared Function CostWaterTunnels2008dollars_LowConventional(ByRef Dm As Double) As Double
            'https://www.hec.usace.army.mil/confluence/pathdocs/display/EN/EN1110-2-0138__Mined+Tunnels
            '[2011]
            Return 1.5 + Dm * (10 - 1.5) / (35 - 26.75)
        End Function

        Public Shared Function CostWaterTunnels2008dollars_TBM_SoftGround(ByRef Dm As Double, Optional ByVal CostCurve As Double = 100.0)
            'https://www.hec.usace.army.mil/confluence/pathdocs/display/EN/EN1110-2-0138__Mined+Tunnels
            'interpolate between cost curves if necessary
            Dim high As Double = CostWaterTunnels2008dollars_TBM_SoftGroundHigh(Dm)
            Dim low As Double = CostWaterTunnels2008dollars_TBM_SoftGroundLow(Dm)

            Return low + (high - low) * CostCurve / 100

        End Function

        Public Shared Function CostWaterTunnels2008dollars_TBM_SoftGroundHigh(ByRef Dm As Double)
            'https://www.hec.usace.army.mil/confluence/pathdocs/display/EN/EN1110-2-0138__Mined+Tunnels
            Return 0.1473 * (Dm ^ 4) - 2.9497 * (Dm ^ 3) + 18.795 * (Dm ^ 2) - 31.997 * (Dm) + 21.666
        End Function

        Public Shared Function CostWaterTunnels2008dollars_TBM_SoftGroundLow(ByRef Dm As Double)
            'https://www.hec.usace.army.mil/confluence/pathdocs/display/EN/EN1110-2-0138__Mined+Tunnels
            'MAXIMUM SEGMENT DIAMETER IS 25FT [7.62m]
            Return 0.3972 * (Dm ^ (22)) + 1.6792 * Dm - 1.3717
        End Function

        ''' <summary>
        ''' At Dm = 6 the Low exponential gives 13.21 and the High quadratic 36.09.
        ''' </summary>
        Public Shared Function CostWaterTunnels2008dollars_TBM_HardRock(ByRef Dm As Double, Optional ByVal CostCurve As Double = 100.0)
            'https://www.hec.usace.army.mil/confluence/pathdocs/display/EN/EN1110-2-0138__Mined+Tunnels

            'interpolate between cost curves if necessary
            Dim high As Double = CostWaterTunnels2008dollars_TBM_HardRockHigh(Dm)
            Dim low As Double = CostWaterTunnels2008dollars_TBM_HardRockLow(Dm)

            Return low + (high - low) * CostCurve / 100

        End Function

        Public Shared Function CostWaterTunnels2008dollars_TBM_HardRockLow(ByRef Dm As Double) As Double
            'https://www.hec.usace.army.mil/confluence/pathdocs/display/EN/EN1110-2-0138__Mined+Tunnels
            Return 2.6006 * (Math.Exp(0.2709 * Dm))

        End Function
        Public Shared Function CostWaterTunnels2008dollars_TBM_HardRockHigh(ByRef Dm As Double) As Double
            'https://www.hec.usace.army.mil/confluence/pathdocs/display/EN/EN1110-2-0138__Mined+Tunnels
            Return 0.2519 * (Dm ^ 2) + 4.5428 * (Dm) - 0.2312
        End Function

        Public Shared Function CostWaterTunnels2008dollars_MicroTunnel(ByRef Dm As Double, Optional ByVal CostCurve As Double = 100.0)
            'could vary 10-40%.
            Dim high As Double = CostWaterTunnels2008dollars_MicroHigh(Dm)
            Dim low As Double = CostWaterTunnels2008dollars_MicroLow(Dm)

            Return low + (high - low) * CostCurve / 100

        End Function
        Public Shared Function CostWaterTunnels2008dollars_MicroLow(ByRef Dm As Double)
            Return 1.3 + 2.8 * Dm / 2.3

        End Function
        Public Shared Function CostWaterTunnels2008dollars_MicroHigh(ByRef Dm As Double)
            Return 3.9 + 2.1999999999999997 * Dm / 2.3

        End Function

        Public Shared Function CostSubwayTunnels2008dollars(ByRef Dm As Double, ByRef TYPE As Integer, Optional ByVal CostCurve As Double = 100.0)
            'cost of tunneling methods with base cost on a 23 foot diameter subway tunnel
            'in 1000 of dollars per meter
            'costcurve is a scale factor that vary the cost within +/- 20%
            Select Case TYPE
                Case TunnelCostEstimator.TYPE_METHOD_CONVENTIONAL_NATM
                    Return CostSubwayTunnels2008dollars_Conventional(Dm, CostCurve)
                Case TunnelCostEstimator.TYPE_METHOD_MIXED
                    Return CostSubwayTunnels2008dollars_Mixed(Dm, CostCurve)
                Case TunnelCostEstimator.TYPE_METHOD_TBM_HARD
                    Return CostSubwayTunnels2008dollars_TBM_Hard(Dm, CostCurve)
                Case TunnelCostEstimator.TYPE_METHOD_TBM_SOFT
                    Return CostSubwayTunnels2008dollars_TBM_Soft(Dm, CostCurve)

            End Select

            Return -1

        End Function

        Public Shared Function CostSubwayTunnels2008dollars_Mixed(ByRef Dm As Double, Optional ByVal CostCurve As Double = 100.0)
            'Figure 11
            'interpolate between cost curves if necessary
            Dim high As Double = CostSubwayTunnels2008dollars_MixedHigh(Dm)
            Dim low As Double = CostSubwayTunnels2008dollars_MixedLow(Dm)

            Return low + (high - low) * CostCurve / 100

        End Function

        Public Shared Function CostSubwayTunnels2008dollars_MixedLow(ByRef x As Double) As Double
            'https://www.hec.usace.army.mil/confluence/pathdocs/display/EN/EN1110-2-0138__Mined+Tunnels
            Return 0.4157 * (x ^ 2) - 0.4228 * (x) + 16.583
        End Function
        ''' <summary>
        ''' The floor keeps the High curve at 33 or more at small diameters.
        ''' </summary>
        Public Shared Function CostSubwayTunnels2008dollars_MixedHigh(ByRef x As Double) As Double
            'https://www.hec.usace.army.mil/confluence/pathdocs/display/EN/EN1110-2-0138__Mined+Tunnels
            Return Math.Max(0.2227 * (x ^ 3) - 6.6433 * (x ^ 2) + 71.216 * (x) - 156, 33)
        End Function

        Public Shared Function CostSubwayTunnels2008dollars_Conventional(ByRef Dm As Double, Optional ByVal CostCurve As Double = 100.0)
            'cost of tunneling methods with base cost on a 23 foot diameter subway tunnel
            'in 1000 of dollars per meter
            'costcurve is a scale factor that vary the cost within +/- 20%
            Dim high As Double = CostSubwayTunnels2008dollars_ConventionalHigh(Dm)
            Dim low As Double = CostSubwayTunnels2008dollars_ConventionalLow(Dm)

            Return low + (high - low) * CostCurve / 100
        End Function
        Public Shared Function CostSubwayTunnels2008dollars_ConventionalHigh(ByRef x As Double) As Double
            Return 15 + 25 * x / 17.2

        End Function
        Public Shared Function CostSubwayTunnels2008dollars_ConventionalLow(ByRef x As Double) As Double
            Return 48 + 37 * x / 10.2

        End Function

        Public Shared Function CostSubwayTunnels2008dollars_TBM_Hard(ByRef Dm As Double, Optional ByVal CostCurve As Double = 100.0)
            'cost of tunneling methods with base cost on a 23 foot diameter subway tunnel
            'in 1000 of dollars per meter
            'costcurve is a scale factor that vary the cost within +/- 20%
            Dim high As Double = CostSubwayTunnels2008dollars_TBM_HardHigh(Dm)
            Dim low As Double = CostSubwayTunnels2008dollars_TBM_HardLow(Dm)

            Return low + (high - low) * CostCurve / 100
        End Function
        ''' <summary>
        ''' Both TBM hard-rock curves are floored at 8. At x = 6, High = 34.16 and Low = 13.27.
        ''' </summary>
        Public Shared Function CostSubwayTunnels2008dollars_TBM_HardHigh(ByRef x As Double) As Double
            'x is diameter in meters
            Return Math.Max(7.6414 * (x ^ 0.8357), 8)

        End Function
        Public Shared Function CostSubwayTunnels2008dollars_TBM_HardLow(ByRef x As Double) As Double
            'x is diameter in meters
            Return Math.Max(0.3558 * (x ^ 2) + 0.0775 * (x), 8)

        End Function

        ''' <summary>
        ''' The default CostCurve here is 80, not 100 as in the other subway methods. At x = 6, Low
        ''' is 34.5, High is 90 and the result is 78.9.
        ''' </summary>
        Public Shared Function CostSubwayTunnels2008dollars_TBM_Soft(ByRef Dm As Double, Optional ByVal CostCurve As Double = 80.0)
            'cost of tunneling methods with base cost on a 23 foot diameter subway tunnel
            'in 1000 of dollars per meter
            'costcurve is a scale factor that vary the cost within +/- 20%
            Dim high As Double = CostSubwayTunnels2008dollars_TBM_SoftHigh(Dm)
            Dim low As Double = CostSubwayTunnels2008dollars_TBM_SoftLow(Dm)

            Return low + (high - low) * CostCurve / 100

        End Function

        Public Shared Function CostSubwayTunnels2008dollars_TBM_SoftHigh(ByRef x As Double) As Double
            'from guidelines
            Return 48 + 42 * x / 6
        End Function
        Public Shared Function CostSubwayTunnels2008dollars_TBM_SoftLow(ByRef x As Double) As Double
            'from guidelines
            Return 18 + 22 * x / 8
        End Function
        ''' <summary>
        ''' MyType is ignored, so every method uses the same pair of microtunnel curves.
        ''' </summary>
        Public Shared Function CostMicroTunnels2008dollars(ByRef Dm As Double, ByRef MyType As Integer, Optional ByVal CostCurve As Double = 80.0) As Double
            'CostCurvr 0-100 is a scale factor that vary the cost within +/- 20%
            'Doesn't vary by type (1 method for microtunnels, 80 is average)
            Return CostMicroTunnels2008dollars_Conventional(Dm, CostCurve)

        End Function

        Public Shared Function CostMicroTunnels2008dollars_Conventional(ByRef Dm As Double, Optional ByVal CostCurve As Double = 80.0)
            'cost of tunneling methods with base cost on a 23 foot diameter subway tunnel
            'in 1000 of dollars per meter
            'costcurve is a scale factor that vary the cost within +/- 20%
            Dim high As Double = CostMicroTunnels2008dollars_High(Dm)
            Dim low As Double = CostMicroTunnels2008dollars_Low(Dm)

            Return low + (high - low) * CostCurve / 100
        End Function
        ''' <summary>
        ''' High is 3.8 + x, since 2.3 / 2.3 = 1. At x = 1, High is 4.8 and Low 2.57, so the default
        ''' CostCurve 80 gives 4.35.
        ''' </summary>
        Public Shared Function CostMicroTunnels2008dollars_High(ByRef x As Double) As Double
            'from guidelines

            Return 3.8 + 2.3 * x / 2.3
        End Function
        Public Shared Function CostMicroTunnels2008dollars_Low(ByRef x As Double) As Double
            'from guidelines

            Return 1.4 + 2.6999999999999997 * x / 2.3
        End Function
        ''' <summary>
        ''' Only MyType 0 (TYPE_METHOD_CONVENTIONAL_NATM) has highway curves. Every other method
        ''' falls back to the subway curves, which return -1 for TYPE_METHOD_MICROTUNNEL.
        ''' </summary>
        Public Shared Function CosthighwayTunnels2008dollars(ByRef Dm As Double, ByRef MyType As Integer, Optional ByVal CostCurve As Double = 80.0) As Double
            'cost of tunneling methods with base cost on a 23 foot diameter subway tunnel
            'in 1000 of dollars per meter
            'CostCurve 0-100 is a scale factor that vary the cost within +/- 20%

            'based on excel spreasheet

            Select Case MyType
                Case 0
                    Return CostHighwayTunnels2008dollars_Conventional(Dm, CostCurve)
            End Select

            Return CostSubwayTunnels2008dollars(Dm, MyType, CostCurve)

        End Function
        Public Shared Function CostHighwayTunnels2008dollars_Conventional(ByRef Dm As Double, Optional ByVal CostCurve As Double = 80.0)
            'cost of tunneling methods with base cost on a 23 foot diameter subway tunnel
            'in 1000 of dollars per meter
            'costcurve is a scale factor that vary the cost within +/- 20%
            Dim high As Double = CostHighwayTunnels2008dollars_High(Dm)
            Dim low As Double = CostHighwayTunnels2008dollars_Low(Dm)

            Return low + (high - low) * CostCurve / 100
        End Function

        ''' <summary>
        ''' These are the same formulas as the microtunnel High and Low curves apart from the cap of
        ''' 125, which applies only once x reaches 121.2.
        ''' </summary>
        Public Shared Function CostHighwayTunnels2008dollars_High(ByRef x As Double) As Double

            Return Math.Min(3.8 + 2.3 * x / 2.3, 125)
        End Function
        Public Shared Function CostHighwayTunnels2008dollars_Low(ByRef x As Double) As Double
            Return 1.4 + 2.6999999999999997 * x / 2.3
        End Function

        ''' <summary>
        ''' Combines rock quality, material and labor into one CostCurve value as a weighted sum.
        ''' MaterialFactor maps 90 to 0 and 125 to 100. LaborFactor maps 90 to 0 and 160 to 100.
        ''' Both are floored at 0 but not capped. Example: rock curve 50, MaterialFactor 110 (57.1),
        ''' LaborFactor 120 (42.9), weights 0.35/0.15/0.5 give 17.5 + 8.57 + 21.43 = 47.5.
        ''' </summary>
        Function CostCurveForTunnel(ByRef MyType As Integer, ByRef RMR As Double, ByRef WeighFactorRMR As Double, ByRef MaterialFactor As Double, ByRef WeighFactorMaterial As Double, ByRef LaborFactor As Double, ByRef WeighFactorLabor As Double) As Double
            '0-100
            'RMR is 10-90
            'MaterialFactor is 90 to 125 based on xls sheet "quality factor Mun Radj to CostIndex"

            Dim CostCurveDouble As Double = 50.0
            ' TYPE_METHOD_MICROTUNNEL and unknown types keep the neutral rock curve of 50.
            Select Case MyType
                ' The literals 2 and 3 equal TYPE_METHOD_TBM_HARD and TYPE_METHOD_TBM_SOFT, so
                ' renumbering those constants would break this branch.
                Case 2, 3 'TBM
                    CostCurveDouble = CostCurveTMBrock(RMR)
                Case TunnelCostEstimator.TYPE_METHOD_CONVENTIONAL_NATM
                    CostCurveDouble = CostCurveMinedTunnels(RMR)
                Case TunnelCostEstimator.TYPE_METHOD_MIXED
                    ' Mixed face takes the mean of the TBM and mined rock curves.
                    CostCurveDouble = 0.5 * (CostCurveMinedTunnels(RMR) + CostCurveTMBrock(RMR))
            End Select

            'Material is a factor of 1.25-0.9=0.35
            'correct it to a 100 scale so it can be weighing averaged with CostCurveRMR
            Dim CostCurveMaterial As Double = (100 * ((MaterialFactor / 100) - 0.9)) / (0.35)
            CostCurveMaterial = Math.Max(CostCurveMaterial, 0)

            Dim CostCurveLabor As Double = (100 * ((LaborFactor / 100) - 0.9)) / (0.7000000000000001)
            CostCurveLabor = Math.Max(CostCurveLabor, 0)

            ' This is not divided by the total of the weights. It stays on the 0-100 scale only
            ' when the three weights add up to 1.
            Dim CostCurveTotal As Double = CostCurveDouble * WeighFactorRMR + CostCurveMaterial * WeighFactorMaterial + CostCurveLabor * WeighFactorLabor
            Return CostCurveTotal

        End Function
        ''' <summary>
        ''' RMR is clamped to 10-90 before the quartic. The curve falls as rock improves: about 100
        ''' at RMR 10, 49.8 at 50 and -2.3 at 90. Poor rock therefore selects the High cost curve.
        ''' </summary>
        Function CostCurveTMBrock(ByRef RMR As Double) As Double

            Dim RMR2 As Double = RMR
            RMR2 = Math.Max(RMR2, 10)
            RMR2 = Math.Min(RMR2, 90)

            Return (0.0135 * (RMR2 ^ 4) - 3.4775 * (RMR2 ^ 3) + 296.96 * (RMR2 ^ 2) - 10399 * RMR2 + 177632) / 1000

        End Function

        Function CostCurveMinedTunnels(ByRef RMR As Double) As Double

            Dim RMR2 As Double = RMR
            RMR2 = Math.Max(RMR2, 10)
            RMR2 = Math.Min(RMR2, 90)

            ' The coefficients differ only slightly from CostCurveTMBrock. At RMR 50 this gives
            ' 49.75 against 49.77.
            Return (0.0135 * (RMR2 ^ 4) - 3.4779 * (RMR2 ^ 3) + 296.99 * (RMR2 ^ 2) - 10400 * RMR2 + 177639) / 1000

        End Function

        ''' <summary>
        ''' The match is case-insensitive but exact, with no trimming, so "China " falls to the
        ''' default 1.0. Any unlisted name returns 1.0. A Nothing country throws
        ''' NullReferenceException at ToUpper.
        ''' </summary>
        Function ReturnInternationalCostAdjustment(ByRef Country As String) As Double

            Dim DL As Double
            Dim Default_DL As Double = 1.0
            DL = Default_DL
            Select Case Country.ToUpper
                Case "UK", "EU", "EUROPE", "FRANCE", "ITALY", "GERMANY"
                    'UK Multiply: p625 ASCE Anchor Manual (2012 edition)
                    DL = 0.5
                Case "MIDDLE EAST"
                    'UK Multiply: p625 ASCE Anchor Manual (2012 edition)
                    DL = 0.413
                Case "INDIA"
                    'UK Multiply: p625 ASCE Anchor Manual (2012 edition)
                    DL = 0.284
                Case "CHINA"
                    'UK Multiply: p625 ASCE Anchor Manual (2012 edition)
                    DL = 0.215
                Case "SOUTH EAST ASIA", "VIETNAM", "MALAYSIA"
                    'UK Multiply: p625 ASCE Anchor Manual (2012 edition)
                    DL = 0.311

            End Select

            Return DL

        End Function

        ''' <summary>
        ''' Returns wall cost times a purpose multiplier plus excavation cost. The multiplier is 10
        ''' for subway, 4 water, 2 highway, 1.5 microtunnel and 1.0 otherwise. Example: Cwall
        ''' 200,000 and Cexc 50,000 for a water station give 850,000.
        ''' </summary>
        Public Function StationCostEstimate(ByRef o As MOD_SubwayAlignment.StationTemplate, ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef PurposeType As Integer) As Double

            'Wall only (though it might be nice to add slab in the future, but what else)
            'no dewatering costs
            'Wall excavation

            Dim MINST As Double
            Dim MMAT As Double
            ' MINST and MMAT come from the first DEEP_COST entry and are used by both the wall and
            ' the excavation steps.
            COST_SetInstallationMaterialFactors(P3.DEEP_COST(0), MINST, MMAT)

            'W is a  wall section
            Dim W As MOD_Walls.Wall = GetStationWall(o, P3)

            'Boring
            Dim MyBoring As New MOD_BoringClass.Boring(False, False)
            ' Borings(1) stays in use when GetBoringListClosest returns Nothing or an empty list.
            P3.Borings(1).CopyTo(MyBoring)
            Dim SPT As New List(Of Integer)
            Dim DwallT As Double
            Dim StructureSpringLine As Double
            Dim Mperimeter As Double
            Dim MySTC As MOD_COST.StageCost

            Dim WTI As WallInstance

            ' Only the single closest boring is requested.
            SPT = P3.GetBoringListClosest(o.PointOfRef.X, o.PointOfRef.Y, 1)
            If SPT IsNot Nothing Then
                If SPT.Count > 0 Then
                    P3.Borings(SPT(0)).CopyTo(MyBoring)
                End If
            End If


            DwallT = o.Depth

            ' A zero station depth falls back to MyLayers(1).EL of the chosen boring minus
            ' o.EL_BASE.
            If DwallT = 0 Then
                DwallT = MyBoring.MyLayers(1).EL - o.EL_BASE
            End If

            'account for additional wall embedment below station base
            'assume 35% more than DwallT
            StructureSpringLine = DwallT * 1.35
            Mperimeter = o.ReturnPerimeterLength

            MySTC = New StageCost
            WTI = New WallInstance
            WTI.Top = o.TopElevation
            ' With Top 100 and DwallT 20, the spring line is 27 lower, so WTI.L = 73.
            WTI.L = WTI.Top - StructureSpringLine

            'CALCULATE COSTS 
            Calculate_Wall_Quantities(W, MySTC, P3.DEEP_COST(0), MyBoring, False, P3.GeneralInfo, o.Depth, Nothing, StructureSpringLine, False, True, Mperimeter, WTI, P3)
            CalculateIndividualWallCosts(MINST, MMAT, W, P3.DEEP_COST(0), MySTC, P3.GeneralInfo, Nothing, False, StructureSpringLine)

            'APPROXIMATE SLAB COSTS WITH EXCAVATION
            AddExcavationVolumes(0, o, MyBoring, MySTC, P3.DEEP_COST(0), P3, MINST, MMAT)

            ' The default of 1.0 applies when PurposeType matches no PURPOSE_ constant.
            Dim CostCappingBeamExcavation As Double = 1.0

            Select Case PurposeType
                Case TunnelCostEstimator.PURPOSE_SUBWAY
                    'Nov 28 2018. 
                    'Assume a Station Box is 14ft tall and 50ft wide. 
                    'One side is supported by the Deep Soil Mix walls and the other side is supported with temporary sheeting and bracing. 
                    'Our new option in Gen2 is to try to determine a cost ratio between the final nonpermanent shorning beams on the other side with 
                    'the deep soil mix walls. 
                    'I still think it should be about 30 or as much as 50% let you figure that out. 

                    'For wall modeled as deep soil mix wall
                    'I also think there needs to be a cost that includes 
                    'excavation to the wall bottom 
                    'and the shoring beams down the other side 
                    'and finally a slab that either supports the shoring beams on the opposite side or the bottom of the deep soil mix wall
                    'As discussed, I believe the numbers should work out to be around 30% of the deep soil mix wall cost. 

                    CostCappingBeamExcavation = 10.0
                Case TunnelCostEstimator.PURPOSE_WATER
                    CostCappingBeamExcavation = 4
                Case TunnelCostEstimator.PURPOSE_HIGHWAY
                    CostCappingBeamExcavation = 2
                Case TunnelCostEstimator.PURPOSE_MICROTUNNEL
                    CostCappingBeamExcavation = 1.5
            End Select

            ' The wall and excavation steps above all add into MySTC, so they must finish before
            ' Cwall and Cexc are read here.
            StationCostEstimate = MySTC.Cwall * CostCappingBeamExcavation + MySTC.Cexc

        End Function
        ''' <summary>
        ''' Mode 0 returns the first wall of the first design section. Mode 1 returns the first
        ''' WallType match, or that main wall. Mode 2 returns the first match, or a new copy. Any
        ''' other mode returns Nothing.
        ''' </summary>
        Public Function GetStationWall(ByRef o As MOD_SubwayAlignment.StationTemplate, ByRef P3 As Project3D_Deep) As MOD_Walls.Wall

            Select Case o.WallTypeMode
                Case 0
                    'get main wall
                    Return P3.WallSections(P3.DesignSections(0).MyWallIndex(0))

                Case 1
                    'user-defined wall type
                    For Each WD As MOD_Walls.Wall In P3.WallSections
                        If WD.WallType = o.WallTypeUser Then
                            Return WD
                        End If
                    Next

                    'if nothing found, return main wall
                    Return P3.WallSections(P3.DesignSections(0).MyWallIndex(0))

                Case 2
                    'user-defined wall type is used as a unique wall type if not present (uses first wall geometry)
                    For Each WD As MOD_Walls.Wall In P3.WallSections
                        If WD.WallType = o.WallTypeUser Then
                            Return WD
                        End If
                    Next

                    'if not present create new type
                    Dim WDD As New MOD_Walls.Wall
                    ' The new wall copies WallSections(0), not the main design wall. This method
                    ' does not add it to P3.WallSections, so each call makes a fresh copy.
                    CopyWallSection(P3.WallSections(0), WDD, True, True, True)
                    WDD.WallType = o.WallTypeUser
                    Return WDD

            End Select

            Return Nothing

        End Function

        ''' <summary>
        ''' Adds to the excavation totals in STC with +=, so calling this twice for one station
        ''' counts its volumes twice.
        ''' </summary>
        Public Sub AddExcavationVolumes(ByRef MyN As Integer, ByRef o As MOD_SubwayAlignment.StationTemplate, ByRef B As MOD_BoringClass.Boring, ByRef STC As StageCost, ByRef C As COST, ByRef P3 As Project3D_Deep, ByRef Minst As Double, ByRef Mmat As Double)
            'Stage cost here is an unconventional concept. It is just containing information on quantities.
            'For costing the costs are done at the STation template level (instead of at the wall template level)

            'Cexc is a portion of any rock or concrete that gets demolished for the new structure

            Dim My3DCost As New COST3D_Calculator 'COST3D Module

            Dim perimeterL As Double = o.ReturnPerimeterLength
            Dim VexcSoil As Double = o.Depth

            Dim VexcBack As Double = 0.0 'backfill after slab and between walls

            VexcBack = Math.Max(VexcBack, 0)

            Dim VexcRock As Double = My3DCost.VOL_RockUser(B, o.TopElevation, o.TopElevation - o.Depth, perimeterL, P3) 'rock excavation generally = 0 , but could be something added as an option, generally over excavation for city tunnels etc.

            'correct estimate with user provided soil
            VexcSoil -= VexcRock
            ' The floor keeps soil from going negative when rock exceeds it.
            VexcSoil = Math.Max(VexcSoil, 0)

            ' VOL_EXP is a percent swell: 100 of excavation with VOL_EXP 25 gives 125 to haul.
            Dim VhaulOut As Double = (VexcSoil + VexcRock) * (1 + (C.C_EXC.VOL_EXP / 100))   'volume expansion of excavated material

            Dim VcompGrout As Double
            Dim VcontGrout As Double
            ' When Use_Mcompact is off, VcompGrout stays at the Double default of 0.
            If C.C_EXC.Use_Mcompact = True Then
                VcompGrout = VexcBack 'swell factor of rock only affects the cost of disposing rock, not of grouting its loss when compacted
            End If

            Select Case C.C_EXC.ContaminationType
                Case 0 'not present
                    VcontGrout = 0
                Case 1 'is present
                    VcontGrout = (VexcSoil + VexcRock)
                ' Case 2 leaves VcontGrout at 0, as do unlisted types.
                Case 2 'present probabilistic
                'don;t do anything
                Case 3
                    ' CP is a percent of the excavated total: 100 with CP 40 gives 40.
                    VcontGrout = (VexcSoil + VexcRock) * C.C_EXC.CP / 100
            End Select

            ' All volumes are divided by 27 after every derived volume is formed, so their ratios
            ' are unchanged. For example, 270 cubic feet become 10 cubic yards.
            If P3.GeneralInfo.UnitSystem = 1 Then
                Dim MFT As Double = (1 / 27)
                'cubic feet to cubic yards
                VexcSoil *= MFT
                VexcRock *= MFT
                VhaulOut *= MFT
                VexcBack *= MFT
                VcompGrout *= MFT
                VcontGrout *= MFT
            End If

            STC.Vexc_Back += VexcBack 'grouted cap
            STC.Vexc_Comp += VcompGrout '0
            STC.Vexc_Cont += VcontGrout '0
            STC.Vexc_Soil += VexcSoil
            STC.Vexc_Rock += VexcRock
            STC.Vexc_Haul = STC.Vexc_Haul + VhaulOut

            Dim kB As Double = 1.5 '1 or 1.5
            ' This reads the totals accumulated in STC, so it must follow the additions above.
            My3DCost.Calculate_ExcavationCost(STC, Minst, Mmat, kB, C, 3.0)

        End Sub

    End Class

End Module
End Namespace
