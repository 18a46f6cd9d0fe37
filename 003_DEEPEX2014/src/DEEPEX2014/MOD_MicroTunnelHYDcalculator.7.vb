' Provides empirical design factors for buried pipes under surface loads, settings for a
' hydraulic-fracture analysis, and containers that gather stage results into summary tables. The
' factor functions turn stress, depth or height inputs into the units of unit system 1, choose the
' curve band around that value, and blend neighbouring curves through Find_VALinBetweenX.
' HydFractureAnalysisSettings holds user inputs that can be cloned, written to XML, read back and
' converted between unit systems. Each HYDfractureStageResultHolder owns a list of
' HydFractureStageResults. Its instance methods take the maxima over that list, and its shared
' methods take the maxima across many holders to build report tables.
Imports DeepEx2014.MODprojectInfo
Imports System.Math
Imports DEEPEX2014._FncGeneralMathNetPRJ
Imports DEEPEX2014.Mod_Math
Imports DEEPEX2014.MOD_UnitConversions
Imports PipeW = DEEPEX2014.modPIPE.PIPELine_WATER_FUNCTIONS
Imports DEEPEX2014.ModMain
Imports System.Xml

Namespace DEEPEX2014
Partial Module MOD_MicroTunnelHYDcalculator

    Partial Public Class MicroTunnelHydraulicFractureCalculator
        'Partial contiene anche funzioni collegate a HDD
        Public Shared Function RP1102_Ee(ByRef Bd As Double, ByRef D As Double) As Double
            ' Returns a quadratic in the ratio Bd/D. The ratio is raised to at least 1, so any Bd
            ' smaller than D is scored as Bd = D.
            Dim Ee As Double
            Dim c As Double
            ' Worked numbers: Bd/D = 0.5 or 1 gives c = 1 and Ee = 1.088 - 0.5866 + 0.3256 =
            ' 0.827, while Bd/D = 2 gives 4.352 - 1.1732 + 0.3256 = 3.5044. D = 0 gives an
            ' infinite ratio in Double arithmetic, not an exception.
            c = Max(Bd / D, 1)
            '1,088x2-0,5866x+0,3256
            Ee = 1.088 * c ^ 2 - 0.5866 * c + 0.3256

            Return Ee
        End Function
        ''' <summary>
        ''' Picks a factor from four curves keyed by soil stiffness, read at the ratio tw/D.
        ''' Stiffness outside the table range is clamped to the first or last curve. Between two
        ''' table values, the two neighbouring curves are blended.
        ''' </summary>
        Public Shared Function RPI1102_Khe(ByRef tw As Double, ByRef D As Double, ByRef Esoil As Double, ByRef MyI As ProjectInformation) As Double
            Dim Val As Double
            ' Stiffness thresholds in the stress units of unit system 1. Index i here matches
            ' CurveNumber i in RPI1102_Khe_CurveValue, so the array and the Select cases must stay
            ' in the same order.
            Dim Ec As Double() = New Double(3) {28.8, 72.0, 144.0, 288.0}
            Dim Ecc As Double

            Dim v1 As Double
            Dim v2 As Double
            Dim Xc As Double
            Ecc = Esoil
            ' Converts the soil stiffness into unit system 1 before comparing it with Ec. Without
            ' this, a project in another unit system would fall into the wrong band.
            If MyI.UnitSystem <> 1 Then Ecc = Ecc * DetermineUnitConvertorStress(MyI.UnitSystem, 1)

            Xc = tw / D
            If Ecc <= Ec(0) Then
                Val = RPI1102_Khe_CurveValue(0, Xc)
            ElseIf Ecc >= Ec(3) Then
                Val = RPI1102_Khe_CurveValue(3, Xc)
            Else
                ' Example: Ecc = 50 falls between 28.8 and 72, so curves 0 and 1 are read at Xc
                ' and blended with weights set by where 50 lies between those two bounds.
                If Ecc > Ec(0) And Ecc <= (Ec(1)) Then
                    v1 = RPI1102_Khe_CurveValue(0, Xc)
                    v2 = RPI1102_Khe_CurveValue(1, Xc)
                    Val = Find_VALinBetweenX(Ecc, Ec(0), v1, Ec(1), v2)
                ElseIf Ecc > Ec(1) And Ecc <= (Ec(2)) Then
                    v1 = RPI1102_Khe_CurveValue(1, Xc)
                    v2 = RPI1102_Khe_CurveValue(2, Xc)
                    Val = Find_VALinBetweenX(Ecc, Ec(1), v1, Ec(2), v2)
                ElseIf Ecc > Ec(2) And Ecc < (Ec(3)) Then
                    v1 = RPI1102_Khe_CurveValue(2, Xc)
                    v2 = RPI1102_Khe_CurveValue(3, Xc)
                    Val = Find_VALinBetweenX(Ecc, Ec(2), v1, Ec(3), v2)
                Else

                End If
            End If
            Return Val
        End Function
        ''' <summary>
        ''' Returns the value of the curve chosen by CurveNumber at abscissa x. Callers pass indexes
        ''' 0 to 3 in the same order as the Ec thresholds in RPI1102_Khe.
        ''' </summary>
        Public Shared Function RPI1102_Khe_CurveValue(ByVal CurveNumber As Integer, ByRef x As Double) As Double
            Dim Val As Double
            Select Case CurveNumber
                Case 0


                Case 1


                Case 2


                Case 3


            End Select
            Return Val
        End Function
        ''' <summary>
        ''' Clamps the relative density to the range 0 to 1 and calls Find_VALinBetweenX with the
        ''' bounds 0 and 1.
        ''' </summary>
        Public Shared Function RPI1102_Be(ByVal SoilRelativeDensity As Double) As Double
            Dim Val As Double
            Dim Bex As Double
            Bex = Max(SoilRelativeDensity, 0)
            Bex = Min(Bex, 1)
            Return Find_VALinBetweenX(SoilRelativeDensity, 0, Val, 1, Nothing)
        End Function
        ''' <summary>
        ''' Returns a load impact factor that falls by m = 0.03 for each metre of depth beyond 5 and
        ''' never drops below 1. Train loads start from 1.75 and ordinary loads start from 1.5.
        ''' </summary>
        Public Shared Function RPI1102_ImpactFactor(ByRef Depth As Double, ByRef LOAD_IS_TRAIN As Boolean, ByRef MyI As ProjectInformation) As Double
            Dim z As Double
            Dim m As Double
            z = Depth 'm
            m = 0.03
            ' In unit systems above 1 the depth is taken as feet and multiplied by 0.3048, so the
            ' 5 m and 30 m break points always apply in metres.
            If MyI.UnitSystem > 1 Then
                z = z * 0.3048
            End If
            If LOAD_IS_TRAIN Then
                If z <= 5 Then
                    Return 1.75
                ElseIf z >= 30 Then
                    Return 1
                Else
                    Return Max(1.75 - m * (z - 5), 1)
                End If
            Else
                If z <= 5 Then
                    Return 1.5
                Else
                    Return Max(1.5 - m * (z - 5), 1)
                End If
            End If
        End Function
        ''' <summary>
        ''' Works like RPI1102_Khe but uses three curves with thresholds 720, 1440 and 2880, in unit
        ''' system 1 stress units. Values at or below the first threshold, or at or above the last,
        ''' use the end curve alone.
        ''' </summary>
        Public Shared Function RPI1102_Khr(ByRef tw As Double, ByRef D As Double, ByRef ERsoil As Double, ByRef MyI As ProjectInformation) As Double
            Dim Val As Double
            ' Index i here matches CurveNumber i in RPI1102_Khr_CurveValue, so reordering either
            ' one changes which curve each band reads.
            Dim Er As Double() = New Double(2) {720.0, 1440.0, 2880.0}
            Dim Erc As Double
            Dim v1 As Double
            Dim v2 As Double
            Dim Xc As Double
            Erc = ERsoil
            If MyI.UnitSystem <> 1 Then Erc = Erc * DetermineUnitConvertorStress(MyI.UnitSystem, 1)
            Xc = tw / D
            If Erc <= Er(0) Then
                Val = RPI1102_Khr_CurveValue(0, Xc)
            ElseIf Erc >= Er(2) Then
                Val = RPI1102_Khr_CurveValue(2, Xc)
            Else
                If Erc > Er(0) And Erc <= (Er(1)) Then
                    v1 = RPI1102_Khr_CurveValue(0, Xc)
                    v2 = RPI1102_Khr_CurveValue(1, Xc)
                    Val = Find_VALinBetweenX(Erc, Er(0), v1, Er(1), v2)
                ElseIf Erc > Er(1) And Erc <= (Er(2)) Then
                    v1 = RPI1102_Khr_CurveValue(1, Xc)
                    v2 = RPI1102_Khr_CurveValue(2, Xc)
                    Val = Find_VALinBetweenX(Erc, Er(1), v1, Er(2), v2)
                Else

                End If
            End If
            Return Val
        End Function
        ''' <summary>
        ''' Returns the value of the curve chosen by CurveNumber at x. Valid indexes are 0 to 2, in
        ''' the order of the Er thresholds.
        ''' </summary>
        Public Shared Function RPI1102_Khr_CurveValue(ByVal CurveNumber As Integer, ByRef x As Double) As Double
            Dim Val As Double
            Select Case CurveNumber
                Case 0


                Case 1

                Case 2

            End Select
            Return Val
        End Function
        ''' <summary>
        ''' Chooses among three curves by height H, at 6, 10 and 14 in unit system 1 length units,
        ''' and reads them at the converted D itself, not at a ratio. H below 6 or above 14 uses the
        ''' end curve alone.
        ''' </summary>
        Public Shared Function RPI1102_Ghr(ByRef D As Double, ByRef H As Double, ByRef MyI As ProjectInformation) As Double
            Dim Val As Double
            Dim h1 As Double() = New Double(2) {6, 10, 14}
            Dim Hh As Double
            Dim v1 As Double
            Dim v2 As Double
            Dim Xc, Dx As Double
            Dx = D
            Hh = H
            ' Height and diameter use separate factors, u.L and u.Dx, because the convertor keeps
            ' diameter units apart from general length units.
            If MyI.UnitSystem > 1 Then
                Dim u As UnitConversion
                u = DetermineUnitConvertor(MyI.UnitSystem, 1)
                Hh = H * u.L
                Dx = Dx * u.Dx
            End If
            Xc = Dx
            If Hh <= h1(0) Then
                Val = RPI1102_Ghr_CurveValue(0, Xc)
            ElseIf Hh >= h1(2) Then
                Val = RPI1102_Ghr_CurveValue(2, Xc)
            Else
                ' Example: Hh = 12 lies between 10 and 14, so curves 1 and 2 are read at Xc and
                ' blended at the midpoint weight.
                If Hh > h1(0) And Hh <= (h1(1)) Then
                    v1 = RPI1102_Ghr_CurveValue(0, Xc)
                    v2 = RPI1102_Ghr_CurveValue(1, Xc)
                    Val = Find_VALinBetweenX(Hh, h1(0), v1, h1(1), v2)
                ElseIf Hh > h1(1) And Hh <= (h1(2)) Then
                    v1 = RPI1102_Ghr_CurveValue(1, Xc)
                    v2 = RPI1102_Ghr_CurveValue(2, Xc)
                    Val = Find_VALinBetweenX(Hh, h1(1), v1, h1(2), v2)
                Else

                End If
            End If
            Return Val
        End Function
        ''' <summary>
        ''' Returns the value of the curve chosen by CurveNumber at x. Indexes 0 to 2 follow the
        ''' order of the h1 heights in RPI1102_Ghr.
        ''' </summary>
        Public Shared Function RPI1102_Ghr_CurveValue(ByVal CurveNumber As Integer, ByRef x As Double) As Double
            Dim Val As Double
            Select Case CurveNumber
                Case 0


                Case 1

                Case 2

            End Select
            Return Val
        End Function

    End Class

    ''' <summary>
    ''' User inputs for the hydraulic-fracture run. A new instance carries these field defaults, and
    ''' ReadXML overwrites only the elements it finds.
    ''' </summary>
    Public Class HydFractureAnalysisSettings
        Public PerformHYDanalysis As Boolean = False
        Public HeadPressure As Double = 20
        Public MudFlowRate As Double = 300
        Public tFluid As Double = 12
        Public FluidViscocity As Double = 20


        Public StartsFromMinX As Boolean = True
        ''' <summary>
        ''' Set to -1 by default. Whatever value is set is copied, saved and loaded unchanged.
        ''' </summary>
        Public StageToPerform As Integer = -1

        Public Sub New()

        End Sub
        ''' <summary>
        ''' Makes a field-by-field copy of all seven settings. Any new field must be added here, in
        ''' WriteToXML and in ReadXML, or it is lost when the settings are copied or saved.
        ''' </summary>
        Public Function Clone() As HydFractureAnalysisSettings
            Dim A As New HydFractureAnalysisSettings
            A.PerformHYDanalysis = PerformHYDanalysis
            A.HeadPressure = HeadPressure
            A.StartsFromMinX = StartsFromMinX
            A.StageToPerform = StageToPerform
            A.MudFlowRate = MudFlowRate
            A.tFluid = tFluid

            A.FluidViscocity = FluidViscocity


            Return A
        End Function
        ''' <summary>
        ''' Writes one element, named GENNAME, with an ID attribute and one child element per
        ''' setting. Values are formatted with CStr, which follows the current culture, so reading
        ''' them back with CDbl and CBool expects the same culture.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As XmlWriter, ByVal ID As String, Optional GENNAME As String = "HydFractureAnalysisSettings")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("PerformHYDanalysis", CStr(PerformHYDanalysis))
            w.WriteElementString("HeadPressure", CStr(HeadPressure))
            w.WriteElementString("StartsFromMinX", CStr(StartsFromMinX))
            w.WriteElementString("StageToPerform", CStr(StageToPerform))
            w.WriteElementString("MudFlowRate", CStr(MudFlowRate))
            w.WriteElementString("tFluid", CStr(tFluid))
            w.WriteElementString("FluidViscocity", CStr(FluidViscocity))

            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Walks the child nodes by LocalName, so their order does not matter. Unknown names are
        ''' skipped, and settings with no element keep their current values. Text that cannot be
        ''' parsed makes CDbl, CBool or CInt throw.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As XmlNodeList)
            Dim M As String
            For Each Nn As XmlNode In wn
                M = Nn.LocalName
                Select Case M
                    Case "PerformHYDanalysis"
                        PerformHYDanalysis = CBool(Nn.InnerText)
                    Case "HeadPressure"
                        HeadPressure = CDbl(Nn.InnerText)
                    Case "StartsFromMinX"
                        StartsFromMinX = CBool(Nn.InnerText)
                    Case "StageToPerform"
                        StageToPerform = CInt(Nn.InnerText)
                    Case "MudFlowRate"
                        MudFlowRate = CDbl(Nn.InnerText)
                    Case "tFluid"
                        tFluid = CDbl(Nn.InnerText)
                    Case "FluidViscocity"
                        FluidViscocity = CDbl(Nn.InnerText)
                End Select
            Next
        End Sub
        ''' <summary>
        ''' Rescales the settings from unit system U1 to U2. Nothing changes when both systems are
        ''' the same. Head pressure always takes the pressure factor, while flow rate and tFluid
        ''' change only when system 0 is the source or the target.
        ''' </summary>
        Public Sub ModifyUnits(ByRef u As UnitConversion, ByVal DoRound As Boolean, ByVal U1 As Integer, ByRef U2 As Integer)
            If U1 = U2 Then Exit Sub
            HeadPressure *= u.PR
            If U2 = 0 Then
                ' Converting into system 0 turns litres per minute into US gallons per minute. The
                ' factor is the inverse of the 3.78541 used for the reverse direction below.
                MudFlowRate *= 0.26417217685798894 'da lpm a gpm
                tFluid *= u.S
                tFluid *= 100000 'fluid viscosity non va trasformata
            End If
            If U1 = 0 Then
                ' Converting out of system 0 turns gallons per minute back into litres per minute,
                ' and applies the inverse scalings to tFluid in reverse order.
                MudFlowRate *= 3.78541 'da galpm a lmin
                tFluid *= 0.001
                tFluid *= 0.01
                tFluid *= u.S
            End If
        End Sub
    End Class
    ''' <summary>
    ''' Groups the per-stage results of one named item, such as a pipeline, so that report tables
    ''' can show one row per item or one row per stage.
    ''' </summary>
    Public Class HYDfractureStageResultHolder
        Public MyItemIndex As Integer 'a che stadio appartiene questo punto
        Public ItemName As String = " "
        Public RES As List(Of HydFractureStageResults)
        Public Sub New()
            RES = New List(Of HydFractureStageResults)
        End Sub
        ''' <summary>
        ''' Builds a table indexed as (column, row) with 8 columns and L.Count + 2 rows. Row 0 holds
        ''' titles, row 1 holds units, and each later row holds one holder's maxima across all its
        ''' stages.
        ''' </summary>
        Public Shared Function GenerateSummaryTableForList(ByRef L As List(Of HYDfractureStageResultHolder), ByRef MyI As ProjectInformation) As String(,)
            Dim nl As Integer = L.Count - 1
            Dim TABLOUTPUT(7, nl + 2) As String
            Dim rw As Integer = 0

            TABLOUTPUT(0, rw) = "Pipeline"
            TABLOUTPUT(1, rw) = "Pmax"
            TABLOUTPUT(2, rw) = "U.fluid.max"
            TABLOUTPUT(3, rw) = "sv'.max"
            TABLOUTPUT(4, rw) = "u.max"
            TABLOUTPUT(5, rw) = "Pull.max"
            TABLOUTPUT(6, rw) = "RAT.max"
            TABLOUTPUT(7, rw) = "RAT.max"
            rw = rw + 1

            TABLOUTPUT(0, rw) = "Name"
            TABLOUTPUT(1, rw) = "(" & MyI.UnitS & ")"
            TABLOUTPUT(2, rw) = "(" & MyI.UnitS & ")"
            TABLOUTPUT(3, rw) = "(" & MyI.UnitS & ")"
            TABLOUTPUT(4, rw) = "(" & MyI.UnitS & ")"
            TABLOUTPUT(5, rw) = "(" & MyI.UnitF & ")"
            TABLOUTPUT(6, rw) = "Inst."
            TABLOUTPUT(7, rw) = "Oper."

            For Each Sd As HYDfractureStageResultHolder In L
                rw += 1
                ' Replaces an empty name with a single space on the holder itself, so the caller's
                ' object changes. This keeps the Name cell from being empty.
                If Sd.ItemName = "" Then Sd.ItemName = " "
                TABLOUTPUT(0, rw) = Sd.ItemName
                ' Stress-type columns keep one more decimal than RoundF, and force and ratio
                ' columns keep RoundF. Each rounded Double is stored in the String array by
                ' implicit conversion.
                TABLOUTPUT(1, rw) = Math.Round(Sd.ReturnPmax, MyI.RoundF + 1)
                TABLOUTPUT(2, rw) = Math.Round(Sd.ReturnUfluidmax, MyI.RoundF + 1)
                TABLOUTPUT(3, rw) = Math.Round(Sd.ReturnSvmax, MyI.RoundF + 1)
                TABLOUTPUT(4, rw) = Math.Round(Sd.ReturnUmax, MyI.RoundF + 1)
                TABLOUTPUT(5, rw) = Math.Round(Sd.ReturnPullmax(), MyI.RoundF)
                TABLOUTPUT(6, rw) = Math.Round(Sd.ReturnStressMaxInst, MyI.RoundF)
                TABLOUTPUT(7, rw) = Math.Round(Sd.ReturnStressMaxOP, MyI.RoundF)
            Next
            Return TABLOUTPUT
        End Function
        ''' <summary>
        ''' Same layout as GenerateSummaryTableForList, but each row is one stage of this holder,
        ''' labelled by its MyN. The two ratio columns are rounded to a fixed 3 decimals instead of
        ''' RoundF.
        ''' </summary>
        Public Function GenerateAllRes(ByRef MyI As ProjectInformation) As String(,)
            Dim nl As Integer = RES.Count - 1
            Dim TABLOUTPUT(7, nl + 2) As String
            Dim rw As Integer = 0

            TABLOUTPUT(0, rw) = "Stage"
            TABLOUTPUT(1, rw) = "Pmax"
            TABLOUTPUT(2, rw) = "U.fluid.max"
            TABLOUTPUT(3, rw) = "sv'.max"
            TABLOUTPUT(4, rw) = "u.max"
            TABLOUTPUT(5, rw) = "Pull.max"
            TABLOUTPUT(6, rw) = "RAT.max"
            TABLOUTPUT(7, rw) = "RAT.max"
            rw = rw + 1

            TABLOUTPUT(0, rw) = "Number"
            TABLOUTPUT(1, rw) = "(" & MyI.UnitS & ")"
            TABLOUTPUT(2, rw) = "(" & MyI.UnitS & ")"
            TABLOUTPUT(3, rw) = "(" & MyI.UnitS & ")"
            TABLOUTPUT(4, rw) = "(" & MyI.UnitS & ")"
            TABLOUTPUT(5, rw) = "(" & MyI.UnitF & ")"
            TABLOUTPUT(6, rw) = "Inst."
            TABLOUTPUT(7, rw) = "Oper."

            For Each Sd As HydFractureStageResults In RES
                rw += 1
                TABLOUTPUT(0, rw) = Sd.MyN
                TABLOUTPUT(1, rw) = Math.Round(Sd.Pmax, MyI.RoundF + 1)
                TABLOUTPUT(2, rw) = Math.Round(Sd.UfluidMax, MyI.RoundF + 1)
                TABLOUTPUT(3, rw) = Math.Round(Sd.svMAX, MyI.RoundF + 1)
                TABLOUTPUT(4, rw) = Math.Round(Sd.uMax, MyI.RoundF + 1)
                TABLOUTPUT(5, rw) = Math.Round(Sd.PullForceMax, MyI.RoundF)
                TABLOUTPUT(6, rw) = Math.Round(Sd.StressMaxInst, 3)
                TABLOUTPUT(7, rw) = Math.Round(Sd.StressMaxOP, 3)
            Next
            Return TABLOUTPUT
        End Function
        ''' <summary>
        ''' This method and the similar Return... methods below start from 0, so an empty RES gives
        ''' 0 and a result is never below 0 even when every stage value is negative.
        ''' </summary>
        Public Function ReturnPmax() As Double
            Dim CC As Double
            For Each Sd As HydFractureStageResults In RES
                CC = Max(CC, Sd.Pmax)
            Next
            Return CC
        End Function
        Public Function ReturnUfluidmax() As Double
            Dim CC As Double
            For Each Sd As HydFractureStageResults In RES
                CC = Max(CC, Sd.UfluidMax)
            Next
            Return CC
        End Function
        Public Function ReturnSvmax() As Double
            Dim CC As Double
            For Each Sd As HydFractureStageResults In RES
                CC = Max(CC, Sd.svMAX)
            Next
            Return CC
        End Function
        Public Function ReturnUmax() As Double
            Dim CC As Double
            For Each Sd As HydFractureStageResults In RES
                CC = Max(CC, Sd.uMax)
            Next
            Return CC
        End Function
        Public Function ReturnPullmax() As Double
            Dim CC As Double
            For Each Sd As HydFractureStageResults In RES
                CC = Max(CC, Sd.PullForceMax)
            Next
            Return CC
        End Function
        Public Function ReturnStressMaxInst() As Double
            Dim CC As Double
            For Each Sd As HydFractureStageResults In RES
                CC = Max(CC, Sd.StressMaxInst)
            Next
            Return CC
        End Function
        Public Function ReturnStressMaxOP() As Double
            Dim CC As Double
            For Each Sd As HydFractureStageResults In RES
                CC = Max(CC, Sd.StressMaxOP)
            Next
            Return CC
        End Function
        ''' <summary>
        ''' Gathers, across all holders and in list order, every stage result whose MyN equals the
        ''' requested stage. The list holds references to the same objects, so changes through it
        ''' reach the holders.
        ''' </summary>
        Public Shared Function ReturnListOnStage(ByRef MyN As Integer, ByRef L As List(Of HYDfractureStageResultHolder)) As List(Of HydFractureStageResults)
            Dim CC As New List(Of HydFractureStageResults)
            For Each r As HYDfractureStageResultHolder In L
                For Each EC As HydFractureStageResults In r.RES
                    If EC.MyN = MyN Then CC.Add(EC)
                Next
            Next
            Return CC
        End Function
        ''' <summary>
        ''' Returns one maximum over all the result kinds listed in TYPERES. The codes are 0 for
        ''' Pmax, 1 for fluid pressure, 2 for vertical effective stress and 3 for u. Any other code
        ''' is ignored, and an empty list gives 0.
        ''' </summary>
        Public Shared Function ReturnMaxVal(ByRef TYPERES As List(Of Integer), ByRef L As List(Of HYDfractureStageResultHolder)) As Double
            Dim CC As Double
            For Each stg As Integer In TYPERES

                Select Case stg
                    Case 0 '    "Pmax"
                        For Each Sd As HYDfractureStageResultHolder In L
                            CC = Max(CC, Sd.ReturnPmax())
                        Next
                    Case 1 '      "U.fluid.max"
                        For Each Sd As HYDfractureStageResultHolder In L
                            CC = Max(CC, Sd.ReturnUfluidmax())
                        Next
                    Case 2 '        "sv'.max"
                        For Each Sd As HYDfractureStageResultHolder In L
                            CC = Max(CC, Sd.ReturnSvmax())
                        Next
                    Case 3 '    "u.max"
                        For Each Sd As HYDfractureStageResultHolder In L
                            CC = Max(CC, Sd.ReturnUmax())
                        Next

                End Select
            Next
            Return CC
        End Function
        ''' <summary>
        ''' No return type is declared, so the result is an Object. ReturnDisplacementMax converts
        ''' it with CDbl before comparing.
        ''' </summary>
        Public Function ReturnDisplacementMaxDX()
            Dim C As Double
            For Each Sd As HydFractureStageResults In RES
                C = Max(C, Sd.DisplacementMAXDX)
            Next
            Return C
        End Function
        Public Shared Function ReturnDisplacementMax(ByRef L As List(Of HYDfractureStageResultHolder)) As Double
            Dim C As Double = 0
            For Each Sd As HYDfractureStageResultHolder In L
                C = Max(C, CDbl(Sd.ReturnDisplacementMaxDX))
            Next
            Return C
        End Function
        Public Function ReturnMaxMoment() As Double
            Dim C As Double
            For Each Sd As HydFractureStageResults In RES
                C = Max(C, Sd.MomentMax)
            Next
            Return C
        End Function
        ''' <summary>
        ''' Overloads the instance ReturnMaxMoment with a shared version that takes the largest
        ''' moment across all holders, starting from 0.
        ''' </summary>
        Public Shared Function ReturnMaxMoment(ByRef L As List(Of HYDfractureStageResultHolder)) As Double
            Dim C As Double = 0
            For Each Sd As HYDfractureStageResultHolder In L
                C = Max(C, Sd.ReturnMaxMoment)
            Next
            Return C
        End Function
        Function ReturnMaxAxialOper() As Double
            Dim C As Double
            For Each sd As HydFractureStageResults In RES
                C = Max(C, sd.AxialOperMAX)
            Next
            Return C
        End Function
        ''' <summary>
        ''' Overloads the instance ReturnMaxAxialOper with a shared version that takes the maximum
        ''' across holders, starting from 0.
        ''' </summary>
        Shared Function ReturnMaxAxialOper(ByRef L As List(Of HYDfractureStageResultHolder)) As Double
            Dim C As Double = 0
            For Each sto As HYDfractureStageResultHolder In L
                C = Max(C, sto.ReturnMaxAxialOper)
            Next
            Return C
        End Function


    End Class
    Partial Public Class HydFractureStageResults
        ''' <summary>
        ''' Stage number that GenerateAllRes shows and that ReturnListOnStage matches against.
        ''' </summary>
        Public MyN As Integer
        Public Pmax As Double = 0
        Public UfluidMax As Double = 0
        Public svMAX As Double = 0
        Public uMax As Double = 0
        Public PullForceMax As Double = 0 'JOBI
        ''' <summary>
        ''' Maximum stress ratio shown in the tables as the installation value.
        ''' </summary>
        Public StressMaxInst As Double = 0   'Tutti i punti
        ''' <summary>
        ''' Maximum stress ratio shown in the tables as the operating value.
        ''' </summary>
        Public StressMaxOP As Double = 0 'GIUNTI
        Public StressCheckMax As Double = 0 'GIUNTO di progetto
        Public SettlementMax As Double = 0
        Public PminMax As Double = 0
        Public MomentMax As Double = 0
        Public AxialOperMAX As Double = 0
        ''' <summary>
        ''' Per-point results of this stage. The constructor creates the list, so it starts empty,
        ''' never Nothing.
        ''' </summary>
        Public PT As List(Of HYDfractureResultPoint)
        Public DisplacementMAXDX As Double
        Public Sub New()
            PT = New List(Of HYDfractureResultPoint)
        End Sub

    End Class
End Module
End Namespace
