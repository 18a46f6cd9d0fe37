' Holds the corrosion settings for steel wall members and turns them into reduced section
' properties at a given elevation. The settings persist through XML (WriteToXML/ReadXML) or a
' delimited text line (ToString/FromString), and ModifyUnits rescales them when the unit system
' changes. For the calculation, SetELWelevations builds the water and splash-zone elevations for
' each side of the wall. TLossOneSide picks the zone the elevation falls in, and ThickLoss
' converts that zone's setting into a per-face loss. Sheet piles, beams, pipes and combined walls
' then shrink their properties by those losses, logging each step to the MyXML_Result report.
Imports System.Xml

Namespace DEEPEX2014
Public Module MOD_SheetPileCorrosion
    Public Class SheetPileCorrosion
        ''' <summary>
        ''' Master switch stored and copied with the rest of the settings; Copy only transfers it
        ''' when asked to.
        ''' </summary>
        Public ExamineCorrosion As Boolean
        Public DesignLife As Double 'years
        ''' <summary>
        ''' Selects how ThickLoss gets a zone's loss: 0 multiplies the zone's corrosion rate by
        ''' DesignLife, and any other value uses the ThickLoss* field for that zone directly.
        ''' </summary>
        Public AnalysisType As Integer
        Public CorrosionRateSplashZone As Double 'inches on each surface
        Public CorrosionRateSoil As Double 'inches on each surface
        Public CorrosionRateIntertidalZone As Double 'inches on each surface
        Public ThickLossSplashZone As Double 'inches on bth surfaces (user input if used)
        Public ThickLossSoil As Double 'inches on bth surfaces (user input if used)
        Public ThickLossIntertidalZone As Double 'inches on bth surfaces (user input if used)
        ''' <summary>
        ''' When True, MeanHighWaterEL and MeanLowWaterEL are fixed elevations used for both sides
        ''' of the wall. When False they are offsets added to each side's own water elevation (see
        ''' SetELWelevations).
        ''' </summary>
        Public DefinitionsAreAbsolute As Boolean
        Public MeanHighWaterEL As Double
        Public MeanLowWaterEL As Double
        ''' <summary>
        ''' Depth of the splash band that extends below the low water elevation; its partner extends
        ''' above the high water elevation.
        ''' </summary>
        Public MeanLowWaterSplashDepth As Double
        Public MeanHighWaterSplashDepth As Double

        Public UseMinSectionPercent As Boolean
        Public MinSectionPercentRequired As Double 'default = 85%
        Public MinThickness As Double 'inches
        Public ExamineCorrosionForAllSections As Boolean

        ''' <summary>
        ''' Leaves every field at its type default (0 or False); Copy uses this when its target is
        ''' Nothing.
        ''' </summary>
        Public Sub New()

        End Sub

        ''' <summary>
        ''' Builds the default settings for unit system MyU. Rates are derived from the default
        ''' losses over a 50-year life: 0.375 / 50 = 0.0075 for the splash zone, and 0.175 / 50 =
        ''' 0.0035 for soil and intertidal. These values are rounded to 5 places before any unit
        ''' conversion.
        ''' </summary>
        Public Sub New(ByRef MyU As Integer)
            Me.DesignLife = 50
            Me.AnalysisType = 0
            Me.ThickLossSplashZone = 0.375
            Me.ThickLossSoil = 0.175
            Me.ThickLossIntertidalZone = 0.175
            Me.MinThickness = 0.635
            Me.CorrosionRateSplashZone = Math.Round(Me.ThickLossSplashZone / Me.DesignLife, 5)
            Me.CorrosionRateSoil = Math.Round(Me.ThickLossSoil / Me.DesignLife, 5)
            Me.CorrosionRateIntertidalZone = Math.Round(Me.ThickLossIntertidalZone / Me.DesignLife, 5)
            ' For MyU = 1 the thickness defaults are converted with ModifyUnits. The elevations,
            ' splash depths and MinThickness are assigned afterwards, so those numbers are already
            ' in the target system and are not rescaled.
            If MyU = 1 Then
                Dim UABS As UnitConversion = DetermineUnitConvertor(UnitConvert(1), UnitConvert(0))
                ModifyUnits(UABS, True)
                Me.MeanHighWaterSplashDepth = 3
                Me.MeanLowWaterSplashDepth = 3
                Me.DefinitionsAreAbsolute = False
                Me.MeanLowWaterEL = -5
                Me.MeanHighWaterEL = 2
                Me.MinThickness = 0.25
            Else
                ' MyU = 2 needs no conversion. Above 2, the converter maps from UnitConvert(1) to
                ' UnitConvert(MyU - 1), and the elevation defaults below are again assigned after
                ' the conversion, so they are not converted.
                If MyU > 2 Then
                    Dim UABS As UnitConversion = DetermineUnitConvertor(UnitConvert(1), UnitConvert(MyU - 1))
                    ModifyUnits(UABS, True)
                End If
                Me.MeanHighWaterSplashDepth = 1
                Me.MeanLowWaterSplashDepth = 1
                Me.DefinitionsAreAbsolute = False
                Me.MeanLowWaterEL = -1.5
                Me.MeanHighWaterEL = 0.5
            End If
            Me.UseMinSectionPercent = False
            Me.MinSectionPercentRequired = 85
        End Sub

        ''' <summary>
        ''' Writes one element named GENNAME with an ID attribute and one child element per setting.
        ''' Values go through CStr, so the text follows the current culture's number format, and
        ''' ReadXML must run under the same format to parse them back.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As xml.XmlWriter, ByRef GENNAME As String, ByRef ID As String)
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("ExamineCorrosion", Me.ExamineCorrosion)
            w.WriteElementString("DesignLife", CStr(Me.DesignLife))
            w.WriteElementString("AnalysisType", CStr(Me.AnalysisType))
            w.WriteElementString("ThickLossSplashZone", CStr(Me.ThickLossSplashZone))
            w.WriteElementString("ThickLossSoil", CStr(Me.ThickLossSoil))
            w.WriteElementString("ThickLossIntertidalZone", CStr(Me.ThickLossIntertidalZone))
            w.WriteElementString("CorrosionRateSplashZone", CStr(Me.CorrosionRateSplashZone))
            w.WriteElementString("CorrosionRateSoil", CStr(Me.CorrosionRateSoil))
            w.WriteElementString("CorrosionRateIntertidalZone", CStr(Me.CorrosionRateIntertidalZone))
            ' The MeanLowWaterSplashDepth element carries MeanHighWaterSplashDepth and the next
            ' element carries the low one. ReadXML applies the same crossed mapping, so a
            ' write/read round trip restores each field, and both methods must be changed
            ' together.
            w.WriteElementString("MeanLowWaterSplashDepth", CStr(Me.MeanHighWaterSplashDepth))
            w.WriteElementString("MeanHighWaterSplashDepth", CStr(Me.MeanLowWaterSplashDepth))
            w.WriteElementString("DefinitionsAreAbsolute", CStr(Me.DefinitionsAreAbsolute))
            w.WriteElementString("MeanLowWaterEL", CStr(Me.MeanLowWaterEL))
            w.WriteElementString("MeanHighWaterEL", CStr(Me.MeanHighWaterEL))
            w.WriteElementString("UseMinSectionPercent", CStr(Me.UseMinSectionPercent))
            w.WriteElementString("MinSectionPercentRequired", CStr(Me.MinSectionPercentRequired))
            w.WriteElementString("MinThickness", CStr(Me.MinThickness))
            w.WriteElementString("ExamineCorrosionForAllSections", CStr(Me.ExamineCorrosionForAllSections))
            w.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Matches child nodes by local name, so their order does not matter. Unknown names are
        ''' skipped, and any setting without a node keeps its current value. Text that CBool, CDbl
        ''' or CInt cannot convert raises an InvalidCastException part-way through, leaving earlier
        ''' fields already updated.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As System.Xml.XmlNodeList)
            For Each f As XmlNode In wn
                Select Case f.LocalName
                    Case "ExamineCorrosion"
                        Me.ExamineCorrosion = CBool(f.InnerText)
                    Case "DesignLife"
                        Me.DesignLife = CDbl(f.InnerText)
                    Case "AnalysisType"
                        Me.AnalysisType = CInt(f.InnerText)
                    Case "ThickLossSplashZone"
                        Me.ThickLossSplashZone = CDbl(f.InnerText)
                    Case "ThickLossSoil"
                        Me.ThickLossSoil = CDbl(f.InnerText)
                    Case "ThickLossIntertidalZone"
                        Me.ThickLossIntertidalZone = CDbl(f.InnerText)
                    Case "CorrosionRateSplashZone"
                        Me.CorrosionRateSplashZone = CDbl(f.InnerText)
                    Case "CorrosionRateSoil"
                        Me.CorrosionRateSoil = CDbl(f.InnerText)
                    Case "CorrosionRateIntertidalZone"
                        Me.CorrosionRateIntertidalZone = CDbl(f.InnerText)
                    Case "MeanLowWaterSplashDepth"
                        Me.MeanHighWaterSplashDepth = CDbl(f.InnerText)
                    Case "MeanHighWaterSplashDepth"
                        Me.MeanLowWaterSplashDepth = CDbl(f.InnerText)
                    Case "DefinitionsAreAbsolute"
                        Me.DefinitionsAreAbsolute = CBool(f.InnerText)
                    Case "MeanLowWaterEL"
                        Me.MeanLowWaterEL = CDbl(f.InnerText)
                    Case "MeanHighWaterEL"
                        Me.MeanHighWaterEL = CDbl(f.InnerText)
                    Case "UseMinSectionPercent"
                        Me.UseMinSectionPercent = CBool(f.InnerText)
                    Case "MinSectionPercentRequired"
                        Me.MinSectionPercentRequired = CDbl(f.InnerText)
                    Case "MinThickness"
                        Me.MinThickness = CDbl(f.InnerText)
                    Case "ExamineCorrosionForAllSections"
                        Me.ExamineCorrosionForAllSections = CBool(f.InnerText)
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Multiplies thickness-type values (losses, rates, MinThickness) by the diameter factor
        ''' U.D and elevation-type values by the length factor U.L. DesignLife and
        ''' MinSectionPercentRequired are unitless and left alone.
        ''' </summary>
        Public Sub ModifyUnits(ByRef U As UnitConversion, ByRef DoRound As Boolean)
            Me.ThickLossIntertidalZone *= U.D
            Me.ThickLossSoil *= U.D
            Me.ThickLossSplashZone *= U.D
            Me.CorrosionRateIntertidalZone *= U.D
            Me.CorrosionRateSoil *= U.D
            Me.CorrosionRateSplashZone *= U.D
            Me.MeanHighWaterEL *= U.L
            Me.MeanHighWaterSplashDepth *= U.L
            Me.MeanLowWaterEL *= U.L
            Me.MeanLowWaterSplashDepth *= U.L
            Me.MinThickness *= U.D

            ' Rounding precision follows the magnitude of each quantity: losses keep rD + 3 places
            ' and yearly rates keep rD + 5 places, because they are small fractions of a
            ' thickness. Elevations use the length precision rL.
            If DoRound Then
                Me.ThickLossIntertidalZone = Math.Round(Me.ThickLossIntertidalZone, U.rD + 3)
                Me.ThickLossSoil = Math.Round(Me.ThickLossSoil, U.rD + 3)
                Me.ThickLossSplashZone = Math.Round(Me.ThickLossSplashZone, U.rD + 3)
                Me.MinThickness = Math.Round(Me.MinThickness, U.rD)
                Me.CorrosionRateIntertidalZone = Math.Round(Me.CorrosionRateIntertidalZone, U.rD + 5)
                Me.CorrosionRateSoil = Math.Round(Me.CorrosionRateSoil, U.rD + 5)
                Me.CorrosionRateSplashZone = Math.Round(Me.CorrosionRateSplashZone, U.rD + 5)
                Me.MeanHighWaterEL = Math.Round(Me.MeanHighWaterEL, U.rL)
                Me.MeanHighWaterSplashDepth = Math.Round(Me.MeanHighWaterSplashDepth, U.rL)
                Me.MeanLowWaterEL = Math.Round(Me.MeanLowWaterEL, U.rL)
                Me.MeanLowWaterSplashDepth = Math.Round(Me.MeanLowWaterSplashDepth, U.rL)
            End If
        End Sub

        ''' <summary>
        ''' S2 is ByRef, so when the caller passes Nothing the new instance created here is handed
        ''' back. ExamineCorrosion is copied only when OptCopyOptionToConsider is True, which lets a
        ''' caller refresh the values without changing whether corrosion is examined.
        ''' </summary>
        Public Sub Copy(ByRef S2 As SheetPileCorrosion, ByRef OptCopyOptionToConsider As Boolean)
            If S2 Is Nothing Then S2 = New SheetPileCorrosion()
            If OptCopyOptionToConsider Then S2.ExamineCorrosion = Me.ExamineCorrosion
            S2.DesignLife = Me.DesignLife
            S2.AnalysisType = Me.AnalysisType
            S2.ThickLossSplashZone = Me.ThickLossSplashZone
            S2.ThickLossSoil = Me.ThickLossSoil
            S2.ThickLossIntertidalZone = Me.ThickLossIntertidalZone
            S2.CorrosionRateSplashZone = Me.CorrosionRateSplashZone
            S2.CorrosionRateSoil = Me.CorrosionRateSoil
            S2.CorrosionRateIntertidalZone = Me.CorrosionRateIntertidalZone
            S2.MeanLowWaterSplashDepth = Me.MeanLowWaterSplashDepth
            S2.MeanHighWaterSplashDepth = Me.MeanHighWaterSplashDepth
            S2.DefinitionsAreAbsolute = Me.DefinitionsAreAbsolute
            S2.MeanLowWaterEL = Me.MeanLowWaterEL
            S2.MeanHighWaterEL = Me.MeanHighWaterEL
            S2.UseMinSectionPercent = Me.UseMinSectionPercent
            S2.MinSectionPercentRequired = Me.MinSectionPercentRequired
            S2.MinThickness = Me.MinThickness
            S2.ExamineCorrosionForAllSections = Me.ExamineCorrosionForAllSections
        End Sub

        ''' <summary>
        ''' Joins 17 settings with DIV and ends the line with vbNewLine. FromString reads the same
        ''' fields in exactly this order, so any change here must be mirrored there.
        ''' </summary>
        Public Function ToString(ByRef MyVER As Double, ByRef DIV As String) As String
            Dim temp As String = CStr(Me.ExamineCorrosion) & DIV
            temp &= CStr(Me.DesignLife) & DIV
            temp &= CStr(Me.AnalysisType) & DIV
            temp &= CStr(Me.CorrosionRateSplashZone) & DIV
            temp &= CStr(Me.CorrosionRateSoil) & DIV
            temp &= CStr(Me.CorrosionRateIntertidalZone) & DIV
            temp &= CStr(Me.ThickLossSplashZone) & DIV
            temp &= CStr(Me.ThickLossSoil) & DIV
            temp &= CStr(Me.ThickLossIntertidalZone) & DIV
            temp &= CStr(Me.DefinitionsAreAbsolute) & DIV
            temp &= CStr(Me.MeanHighWaterEL) & DIV
            temp &= CStr(Me.MeanLowWaterEL) & DIV
            temp &= CStr(Me.MeanLowWaterSplashDepth) & DIV
            temp &= CStr(Me.MeanHighWaterSplashDepth) & DIV
            temp &= CStr(Me.UseMinSectionPercent) & DIV
            temp &= CStr(Me.MinSectionPercentRequired) & DIV
            temp &= CStr(Me.MinThickness) & vbNewLine
            Return temp
        End Function

        ''' <summary>
        ''' Each field is pulled from fb through the shared cursor pt. The last value is delimited
        ''' by CChar(vbNewLine), the first character of the newline sequence, which matches the line
        ''' end written by ToString.
        ''' </summary>
        Public Sub FromString(ByRef fb As String, ByRef MyVER As Double, ByRef DIV As String, ByRef pt As Integer)
            Me.ExamineCorrosion = CBool(GetTextToCharNew(fb, pt, DIV))
            Me.DesignLife = CDbl(GetTextToCharNew(fb, pt, DIV))
            Me.AnalysisType = CInt(GetTextToCharNew(fb, pt, DIV))
            Me.CorrosionRateSplashZone = CDbl(GetTextToCharNew(fb, pt, DIV))
            Me.CorrosionRateSoil = CDbl(GetTextToCharNew(fb, pt, DIV))
            Me.CorrosionRateIntertidalZone = CDbl(GetTextToCharNew(fb, pt, DIV))
            Me.ThickLossSplashZone = CDbl(GetTextToCharNew(fb, pt, DIV))
            Me.ThickLossSoil = CDbl(GetTextToCharNew(fb, pt, DIV))
            Me.ThickLossIntertidalZone = CDbl(GetTextToCharNew(fb, pt, DIV))
            Me.DefinitionsAreAbsolute = CBool(GetTextToCharNew(fb, pt, DIV))
            Me.MeanHighWaterEL = CDbl(GetTextToCharNew(fb, pt, DIV))
            Me.MeanLowWaterEL = CDbl(GetTextToCharNew(fb, pt, DIV))
            Me.MeanLowWaterSplashDepth = CDbl(GetTextToCharNew(fb, pt, DIV))
            Me.MeanHighWaterSplashDepth = CDbl(GetTextToCharNew(fb, pt, DIV))
            Me.UseMinSectionPercent = CBool(GetTextToCharNew(fb, pt, DIV))
            Me.MinSectionPercentRequired = CDbl(GetTextToCharNew(fb, pt, DIV))
            Me.MinThickness = CDbl(GetTextToCharNew(fb, pt, CChar(vbNewLine)))
        End Sub


#Region "Calculations"

        ''' <summary>
        ''' Gets the corroded flange thickness from SheetPile_Tnew and scales BM's properties by
        ''' new/initial thickness. BM is updated in place, TlossCalc receives the total loss through
        ''' SheetPile_Tnew, and the new thickness is returned.
        ''' </summary>
        Public Function AdjustSheetBeamProperties(ByRef BM As SteelBeam, ByRef EL As Double, ByRef ST As Stage, ByRef MyN As Integer, ByRef S As SheetPile, ByRef TlossCalc As Double, ByRef WallX As Double, ByRef MyXML As MyXML_Result, ByRef MyI As ProjectInformation) As Double
            Dim tFinit As Double = S.Tf 'initial sheet pile thickness
            Dim tFNew As Double = SheetPile_Tnew(EL, ST, MyN, S, TlossCalc, WallX, MyXML, MyI)
            AdjustBeamProperties(BM, tFNew, tFinit, MyXML, MyI)
            Return tFNew
        End Function
        ''' <summary>
        ''' Treats every area, inertia and section modulus as proportional to thickness. For
        ''' example, with tF = 0.5 and tNew = 0.4 each property is multiplied by 0.8. The web loses
        ''' the same absolute amount as the flange, 0.1, clamped so it never goes negative.
        ''' </summary>
        Public Sub AdjustBeamProperties(ByRef BM As SteelBeam, ByRef tNew As Double, ByRef tF As Double, ByRef MyXML As MyXML_Result, ByRef MyI As ProjectInformation)
            BM.Sxx *= tNew / tF
            BM.Syy *= tNew / tF
            BM.A *= tNew / tF

            BM.Ixx *= tNew / tF
            BM.Iyy *= tNew / tF

            BM.Zxx *= tNew / tF
            BM.Zyy *= tNew / tF

            Dim tD As Double = tF - tNew 'sheet pile thickness deterioration

            BM.tf = tNew
            BM.tw = Math.Max(BM.tw - tD, 0)

            ' The report is optional here; with MyXML Nothing only the properties are changed.
            If MyXML IsNot Nothing Then
                MyXML.Add_FractionSimple("Adjust section properties for corrosion by m", "", "", "t", "final", "", "", "t", "f.initial", "", "", CStr(Math.Round(tNew / tF, 3)), "")

                MyXML.Add_TwoParameterSubtract("t", "web.final", "t", "w", "t", "loss", CStr(Math.Round(BM.tw, MyI.RoundDX + 1)), MyI.UnitD)

                MyXML.Add_TwoParameterMultiply("A", "final", "A", "st", "m", "", CStr(Math.Round(BM.A, MyI.RoundSX)), MyI.UnitA)
                MyXML.Add_TwoParameterMultiply("I", "xx.final", "I", "xx", "m", "", CStr(Math.Round(BM.Ixx, MyI.RoundSX)), MyI.UnitI)
                MyXML.Add_TwoParameterMultiply("I", "yy.final", "I", "xx", "m", "", CStr(Math.Round(BM.Iyy, MyI.RoundSX)), MyI.UnitI)
                MyXML.Add_TwoParameterMultiply("S", "xx.final", "S", "xx", "m", "", CStr(Math.Round(BM.Sxx, MyI.RoundSX)), MyI.UnitSxx)
                MyXML.Add_TwoParameterMultiply("S", "yy.final", "S", "yy", "m", "", CStr(Math.Round(BM.Syy, MyI.RoundSX)), MyI.UnitSxx)
                MyXML.Add_TwoParameterMultiply("Z", "xx.final", "Z", "xx", "m", "", CStr(Math.Round(BM.Zxx, MyI.RoundSX)), MyI.UnitSxx)
                MyXML.Add_TwoParameterMultiply("Z", "yy.final", "S", "xx", "m", "", CStr(Math.Round(BM.Zyy, MyI.RoundSX)), MyI.UnitSxx)
            End If
        End Sub

        ''' <summary>
        ''' Same linear thickness rule as AdjustBeamProperties, applied to the published Sxx alone
        ''' without changing the sheet pile. For example, Tf = 0.5, tFNew = 0.45 gives 0.9 × Sxx.
        ''' </summary>
        Public Function SheetPile_AdjustedSxx(ByRef tFNew As Double, ByRef s As SheetPile) As Double
            Dim ratio As Double = tFNew / s.Tf
            Return s.Sxx * ratio
        End Function

        ''' <summary>
        ''' Subtracts the combined left and right face loss from the sheet's initial thickness and
        ''' clamps at zero. TlossCalculated is an output parameter that receives that combined loss.
        ''' </summary>
        Public Function SheetPile_Tnew(ByRef EL As Double, ByRef ST As Stage, ByRef MyN As Integer, ByRef S As SheetPile, ByRef TlossCalculated As Double, ByRef WallX As Double, ByRef MyXML As MyXML_Result, ByRef MyI As ProjectInformation) As Double
            Dim tFinit As Double = S.Tf 'initial sheet pile thickness
            Dim tLossTotal As Double = TLossBothSides(EL, ST, MyN, WallX, MyXML, MyI)
            TlossCalculated = tLossTotal
            tFinit -= tLossTotal
            tFinit = Math.Max(tFinit, 0)
            MyXML.Add_TwoParameterSubtract("t", "final", "t", "f.initial", "T", "loss", CStr(Math.Round(tFinit, MyI.RoundDX + 3)), MyI.UnitD & " final section thickness (not smaller than zero)")
            If tFinit <= 0 Then
                MyXML.Add_SimpleText("WARNING: Section is totally lost due to corrosion.")
            End If
            Return tFinit
        End Function

        ''' <summary>
        ''' Computes each side's per-face loss and adds them. The soil elevation on the left is the
        ''' last point of SurfaceL and on the right the first point of SurfaceR. The four elevation
        ''' variables are reused: the second SetELWelevations call overwrites the left-side values
        ''' before the right side is evaluated.
        ''' </summary>
        Public Function TLossBothSides(ByRef EL As Double, ByRef ST As Stage, ByRef MyN As Integer, ByRef WallX As Double, ByRef MyXML As MyXML_Result, ByRef MyI As ProjectInformation) As Double
            Dim Tloss1, Tloss2, TlossTotal As Double
            Dim ELhighGWT, ELlowGWT, ELtopSPLASH, ELbotSPLASH As Double
            MyXML.Add_SimpleText("Water level and splash zone elevations on left side:")
            Me.SetELWelevations(-1, MyN, ST, ELhighGWT, ELlowGWT, ELtopSPLASH, ELbotSPLASH, WallX)
            MyXML.Add_SimpleEqual("EL", "high.GWT.L", CStr(Math.Round(ELhighGWT, 3)), MyI.UnitL)
            MyXML.Add_SimpleEqual("EL", "low.GWT.L", CStr(Math.Round(ELlowGWT, 3)), MyI.UnitL)
            MyXML.Add_SimpleEqual("EL", "top.Splashzone.L", CStr(Math.Round(ELtopSPLASH, 3)), MyI.UnitL)
            MyXML.Add_SimpleEqual("EL", "bot.Splashzone.L", CStr(Math.Round(ELbotSPLASH, 3)), MyI.UnitL)
            Tloss1 = TLossOneSide(EL, ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y, ELhighGWT, ELlowGWT, ELtopSPLASH, ELbotSPLASH, MyXML, MyI.UnitL, "L", MyI.UnitD)

            MyXML.Add_SimpleText("Water level and splash zone elevations on right side:")
            Me.SetELWelevations(1, MyN, ST, ELhighGWT, ELlowGWT, ELtopSPLASH, ELbotSPLASH, WallX)
            MyXML.Add_SimpleEqual("EL", "high.GWT.R", CStr(Math.Round(ELhighGWT, 3)), MyI.UnitL)
            MyXML.Add_SimpleEqual("EL", "low.GWT.R", CStr(Math.Round(ELlowGWT, 3)), MyI.UnitL)
            MyXML.Add_SimpleEqual("EL", "top.Splashzone.R", CStr(Math.Round(ELtopSPLASH, 3)), MyI.UnitL)
            MyXML.Add_SimpleEqual("EL", "bot.Splashzone.R", CStr(Math.Round(ELbotSPLASH, 3)), MyI.UnitL)
            Tloss2 = TLossOneSide(EL, ST.SurfaceR(0).Y, ELhighGWT, ELlowGWT, ELtopSPLASH, ELbotSPLASH, MyXML, MyI.UnitL, "R", MyI.UnitD)
            TlossTotal = Tloss1 + Tloss2

            MyXML.Add_TwoParameterAdd("T", "loss", "T", "loss.L", "T", "loss.R", CStr(Math.Round(TlossTotal, MyI.RoundDX + 3)), MyI.UnitD)

            Return TlossTotal
        End Function

        ''' <summary>
        ''' In absolute mode both sides get the same elevations and SIDE is not consulted. In
        ''' relative mode, with the right-side water at 10 and the defaults 0.5 / -1.5 / 1 / 1, the
        ''' results are high 10.5, low 8.5, top of splash 11.5 and bottom of splash 7.5. A SIDE
        ''' other than -1 or 1 leaves EL at 0, so the offsets are measured from zero.
        ''' </summary>
        Public Sub SetELWelevations(ByRef SIDE As Integer, ByRef MyN As Integer, ByRef ST As Stage, ByRef ELhighGWT As Double, ByRef ELlowGWT As Double, ByRef ELtopSPLASH As Double, ByRef ELbotSPLASH As Double, ByRef WallX As Double)
            If Me.DefinitionsAreAbsolute Then
                ELhighGWT = Me.MeanHighWaterEL
                ELlowGWT = Me.MeanLowWaterEL
                ELtopSPLASH = ELhighGWT + Me.MeanHighWaterSplashDepth
                ELbotSPLASH = ELlowGWT - Me.MeanLowWaterSplashDepth
            Else
                Dim elL, elR, EL As Double
                ST.GetLeftRightWaterElev(elL, elR, WallX)
                Select Case SIDE
                    Case -1
                        EL = elL
                    Case 1
                        EL = elR
                End Select

                ELhighGWT = EL + Me.MeanHighWaterEL
                ELlowGWT = EL + Me.MeanLowWaterEL
                ELtopSPLASH = ELhighGWT + Me.MeanHighWaterSplashDepth
                ELbotSPLASH = ELlowGWT - Me.MeanLowWaterSplashDepth
            End If
        End Sub

        ''' <summary>
        ''' Tests the zones in a fixed order, and the first match wins: below or at the soil surface
        ''' is always soil, even if it is also under water. Next come the upper splash band [high,
        ''' top] and the intertidal band between low and high water, exclusive of both. Then the
        ''' lower splash band [bottom, low], and finally anything below the splash band, which is
        ''' treated as intertidal. Above the top of the splash zone no branch runs and the loss
        ''' stays 0.
        ''' </summary>
        Public Function TLossOneSide(ByRef EL As Double, ByRef ELsoil As Double, ByRef ELhighGWT As Double, ByRef ELlowGWT As Double, ByRef ELtopSPLASH As Double, ByRef ELbotSPLASH As Double, ByRef MyXML As MyXML_Result, ByRef MyUnitL As String, ByVal sideDES As String, ByRef MyUnitDX As String) As Double
            Dim ThisLoss As Integer
            Dim ThicknessLoss As Double
            If EL <= ELsoil Then
                ThisLoss = 2
                ThicknessLoss = ThickLoss(ThisLoss, MyXML, MyUnitDX)
                MyXML.Add_SimpleEqual("t", "loss." & sideDES, CStr(Math.Round(ThicknessLoss, 7)), " below soil")
            ElseIf EL <= ELtopSPLASH And EL >= ELhighGWT Then
                ThisLoss = 0
                ThicknessLoss = ThickLoss(ThisLoss, MyXML, MyUnitDX)
                MyXML.Add_SimpleEqual("t", "loss." & sideDES, CStr(Math.Round(ThicknessLoss, 7)), " in high splash zone")
            ElseIf EL < ELhighGWT And EL > ELlowGWT Then
                ThisLoss = 1
                ThicknessLoss = ThickLoss(ThisLoss, MyXML, MyUnitDX)
                MyXML.Add_SimpleEqual("t", "loss." & sideDES, CStr(Math.Round(ThicknessLoss, 7)), " in upper intertidal zone")
            ElseIf EL <= ELlowGWT And EL >= ELbotSPLASH Then
                ThisLoss = 0
                ThicknessLoss = ThickLoss(ThisLoss, MyXML, MyUnitDX)
                MyXML.Add_SimpleEqual("t", "loss." & sideDES, CStr(Math.Round(ThicknessLoss, 7)), " in low splash zone")
            ElseIf EL < ELbotSPLASH Then
                ThisLoss = 1
                ThicknessLoss = ThickLoss(ThisLoss, MyXML, MyUnitDX)
                MyXML.Add_SimpleEqual("t", "loss." & sideDES, CStr(Math.Round(ThicknessLoss, 7)), " in lower intertidal zone")
            End If
            Return ThicknessLoss
        End Function

        ''' <summary>
        ''' Type1 is 0 for splash, 1 for intertidal and 2 for soil; any other value gives 0. Both
        ''' modes produce a total loss for the two faces, which is halved to a per-face loss. For
        ''' example, with AnalysisType 0 in the splash zone, 0.0075 × 50 = 0.375, so 0.1875 is
        ''' returned.
        ''' </summary>
        Public Function ThickLoss(ByRef Type1 As Integer, ByRef MyXML As MyXML_Result, ByRef MyUnitDX As String) As Double
            Dim TLoss As Double
            If Me.AnalysisType = 0 Then
                Select Case Type1
                    Case 0 '{splash zone}
                        TLoss = Me.CorrosionRateSplashZone * Me.DesignLife
                        MyXML.Add_TwoParameterMultiply("2 t", "loss.splash zone", CStr(Math.Round(Me.CorrosionRateSplashZone, 10)), "", "Design", "life", CStr(Math.Round(TLoss, 12)), MyUnitDX)
                    Case 1
                        TLoss = Me.CorrosionRateIntertidalZone * Me.DesignLife
                        MyXML.Add_TwoParameterMultiply("2 t", "loss.intertidal zone", CStr(Math.Round(Me.CorrosionRateIntertidalZone, 10)), "", "Design", "life", CStr(Math.Round(TLoss, 12)), MyUnitDX)
                    Case 2 '{soil}
                        TLoss = Me.CorrosionRateSoil * Me.DesignLife
                        MyXML.Add_TwoParameterMultiply("2 t", "loss.soil", CStr(Math.Round(Me.CorrosionRateSoil, 10)), "", "Design", "life", CStr(Math.Round(TLoss, 12)), MyUnitDX)
                End Select
            Else
                Select Case Type1
                    Case 0 '{splash zone}
                        TLoss = Me.ThickLossSplashZone
                        MyXML.Add_SimpleEqual("2 t", "loss.splash zone", CStr(Math.Round(Me.ThickLossSplashZone, 10)), MyUnitDX & " user specified")
                    Case 1
                        TLoss = Me.ThickLossIntertidalZone
                        MyXML.Add_SimpleEqual("2 t", "loss.intertidal zone", CStr(Math.Round(Me.ThickLossIntertidalZone, 10)), MyUnitDX & " user specified")
                    Case 2 '{soil}
                        TLoss = Me.ThickLossSoil
                        MyXML.Add_SimpleEqual("2 t", "loss.soil", CStr(Math.Round(Me.ThickLossSoil, 10)), MyUnitDX & " user specified")
                End Select
            End If
            TLoss *= 0.5
            MyXML.Add_SimpleEqual("t", "loss", CStr(Math.Round(TLoss, 10)), " taken as half because published rates are for total section loss on all sides")

            Return TLoss
        End Function

        ''' <summary>
        ''' Returns BM unchanged when neither face corrodes. Otherwise the formula depends on
        ''' BM.Type: 0 and 3 rebuild a three-plate section, 1 is a pipe, 2 a hollow rectangle, 4 is
        ''' left as is, 5 a solid round and 6 a solid rectangle. Losses come from TLossOneSide for
        ''' each side, as in TLossBothSides.
        ''' </summary>
        Public Function ReturnAdjustedSteelBeam(ByRef BM As SteelBeam, ByRef EL As Double, ByRef ST As Stage, ByRef MyN As Integer, ByRef WallX As Double, ByRef MyXML As MyXML_Result, ByRef MyI As ProjectInformation, Optional PipeLossBothSides As Boolean = False) As SteelBeam
            Dim ELhighGWT, ELlowGWT, ELtopSPLASH, ELbotSPLASH As Double
            Dim tLossL, tLossR, tWeb, tFlange As Double
            Dim ttL, ttR, tw1, A1, y1, I1, L1, h1, tP1, D1 As Double
            Dim RB As SteelBeam
            Dim BMcorroded As SteelBeam = BM
            MyXML.Add_SimpleText("Water level and splash zone elevations on left side:")
            Me.SetELWelevations(-1, MyN, ST, ELhighGWT, ELlowGWT, ELtopSPLASH, ELbotSPLASH, WallX)
            MyXML.Add_SimpleEqual("EL", "high.GWT.L", CStr(Math.Round(ELhighGWT, 3)), MyI.UnitL)
            MyXML.Add_SimpleEqual("EL", "low.GWT.L", CStr(Math.Round(ELlowGWT, 3)), MyI.UnitL)
            MyXML.Add_SimpleEqual("EL", "top.Splashzone.L", CStr(Math.Round(ELtopSPLASH, 3)), MyI.UnitL)
            MyXML.Add_SimpleEqual("EL", "bot.Splashzone.L", CStr(Math.Round(ELbotSPLASH, 3)), MyI.UnitL)
            tLossL = Me.TLossOneSide(EL, ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y, ELhighGWT, ELlowGWT, ELtopSPLASH, ELbotSPLASH, MyXML, MyI.UnitL, "L", MyI.UnitD)
            MyXML.Add_SimpleText("Water level and splash zone elevations on right side:")
            Me.SetELWelevations(1, MyN, ST, ELhighGWT, ELlowGWT, ELtopSPLASH, ELbotSPLASH, WallX)
            MyXML.Add_SimpleEqual("EL", "high.GWT.R", CStr(Math.Round(ELhighGWT, 3)), MyI.UnitL)
            MyXML.Add_SimpleEqual("EL", "low.GWT.R", CStr(Math.Round(ELlowGWT, 3)), MyI.UnitL)
            MyXML.Add_SimpleEqual("EL", "top.Splashzone.R", CStr(Math.Round(ELtopSPLASH, 3)), MyI.UnitL)
            MyXML.Add_SimpleEqual("EL", "bot.Splashzone.R", CStr(Math.Round(ELbotSPLASH, 3)), MyI.UnitL)
            tLossR = Me.TLossOneSide(EL, ST.SurfaceR(0).Y, ELhighGWT, ELlowGWT, ELtopSPLASH, ELbotSPLASH, MyXML, MyI.UnitL, "R", MyI.UnitD)

            If tLossL = 0 And tLossR = 0 Then
                Return BMcorroded 'no need to recalculate the section properties
            Else
                Select Case BM.Type
                    Case 0, 3
                        ' The left flange (tFlange) loses twice the left per-face loss and the
                        ' right flange (held in tWeb) twice the right one. The web loses the loss
                        ' from the side given by ST.DR_Side: the right side when DR_Side > 0,
                        ' otherwise the left.
                        tFlange = Math.Max(BM.tf - tLossL * 2, 0)
                        tWeb = Math.Max(BM.tf - tLossR * 2, 0)

                        MyXML.Add_TwoParameterSubtract("t", "f.final.L", "t", "f", "2 t", "loss.L", CStr(Math.Round(tFlange, MyI.RoundDX + 1)), MyI.UnitD)
                        MyXML.Add_TwoParameterSubtract("t", "f.final.R", "t", "f", "2 t", "loss.R", CStr(Math.Round(tWeb, MyI.RoundDX + 1)), MyI.UnitD)

                        If ST.DR_Side > 0 Then
                            tw1 = Math.Max(BM.tw - 2 * tLossR, 0)
                            MyXML.Add_TwoParameterSubtract("t", "w.final", "t", "w", "2 t", "loss.R", CStr(Math.Round(tw1, MyI.RoundDX + 1)), MyI.UnitD)
                        Else
                            tw1 = Math.Max(BM.tw - 2 * tLossL, 0)
                            MyXML.Add_TwoParameterSubtract("t", "w.final", "t", "w", "2 t", "loss.L", CStr(Math.Round(tw1, MyI.RoundDX + 1)), MyI.UnitD)
                        End If

                        ' The clear depth h1 between flanges keeps the original flange thickness,
                        ' so the total depth L1 shrinks only by the flange losses. The flange
                        ' width shrinks by twice the larger side loss.
                        h1 = BMcorroded.D - 2 * BM.tf
                        MyXML.Add_TwoParameterSubtract("T", "", "D", "i", "2 t", "f.i", CStr(Math.Round(h1, MyI.RoundDX)), MyI.UnitD)
                        A1 = BM.bf - 2 * Math.Max(tLossL, tLossR)
                        MyXML.Add_ThreeParameterMerge("b", "f.final", "b", "f", "", "-max", "(", "t", "loss.L", "", ",", "t", "loss.R", "", ")", CStr(Math.Round(A1, MyI.RoundDX)), MyI.UnitD)
                        L1 = h1 + tWeb + tFlange
                        MyXML.Add_ThreeParameterAdd("D", "final", "T", "", "", "+", "t", "f.final.L", "", "+", "t", "f.final.R", "", CStr(Math.Round(L1, MyI.RoundDX)), MyI.UnitD)

                        ' Area is the sum of three rectangles. For example, with bf = 10, tf = 1,
                        ' tw = 0.5 and D = 20, a left loss of 0.1, no right loss and DR_Side ≤ 0:
                        ' tFlange = 0.8, the right flange stays 1, h1 = 18, the width is 9.8, L1 =
                        ' 19.8, tw1 = 0.3 and the area is 7.84 + 5.4 + 9.8 = 23.04.
                        y1 = tFlange * A1 + h1 * tw1 + tWeb * A1
                        MyXML.Add_FiveParameterAdd("A", "final", "b", "f.final", "", "", "t", "loss.R", "", "+", "T t", "w.final", "", "+", "b", "f.final", "", "", "t", "loss.L", "", CStr(Math.Round(y1, MyI.RoundA)), MyI.UnitA)


                        ' A fully corroded web or a non-positive area ends the calculation early.
                        ' RB then carries only the width, depth, thinner flange and the area
                        ' clamped to zero.
                        If tw1 = 0 Or y1 <= 0 Then
                            RB.bf = A1
                            RB.D = L1
                            RB.tf = Math.Min(tFlange, tWeb)
                            RB.A = Math.Max(y1, 0)
                            MyXML.Add_SimpleText("WARNING: ALL SECTION IS LOST DUE TO CORROSION")
                            Return RB
                        End If

                        ' Despite its name, I1 is the centroid's distance from the left face. It
                        ' is found from the full L1 × width block less the two voids beside the
                        ' web, each moment divided by the area.
                        I1 = (L1 * A1 * 0.5 * L1 - h1 * (A1 - tw1) * (0.5 * h1 + tFlange)) / y1
                        MyXML.Add_FractionSimple("x", "centroid.fromLeft", "", "(D.final * b.f.final) * 0.5 * D.final - T * (b.f.final - tw.final) * (0.5 * T + t.loss.R)", "", "", "", "A", "final", "", "", CStr(Math.Round(I1, MyI.RoundIX)), MyI.UnitI)

                        ' Parallel-axis sum about that centroid: the right flange sits L1 - tWeb/2
                        ' - I1 away, the left flange I1 - tFlange/2, and the web (the centre of
                        ' h1) I1 - tFlange - h1/2.
                        BMcorroded.Ixx = A1 * tWeb ^ 3 / 12 + tWeb * A1 * (L1 - 0.5 * tWeb - I1) ^ 2 + _
                                A1 * tFlange ^ 3 / 12 + tFlange * A1 * (I1 - 0.5 * tFlange) ^ 2 + _
                                tw1 * h1 ^ 3 / 12 + (I1 - tFlange - 0.5 * h1) ^ 2 * tw1 * h1
                        MyXML.Add_SimpleEqual("I", "xx.final", CStr(Math.Round(BMcorroded.Ixx, MyI.RoundDX)), MyI.UnitI & " calculated about new centroid")


                        ' Takes the smaller of the two extreme-fibre moduli, since the centroid is
                        ' no longer at mid-depth once the flanges corrode unequally.
                        BMcorroded.Sxx = Math.Min(BMcorroded.Ixx / (L1 - I1), BMcorroded.Ixx / I1)
                        MyXML.Add_FractionOneByTwo("S", "xx.final", "I", "xx.final", "", "D", "final", "", "- x", "centroid.fromLeft", "", CStr(Math.Round(BMcorroded.Sxx, MyI.RoundDX)), MyI.UnitD & " but smaller than Ixx.i by x.c")

                        ' Zxx is not recomputed from geometry but scaled by the same ratio as the
                        ' elastic modulus; Zyy is handled the same way below.
                        BMcorroded.Zxx *= BMcorroded.Sxx / BM.Sxx

                        MyXML.Add_FractionTwoByOne("Z", "xx.final", "Z", "xx.init", "", "S", "xx.final", "", "S", "xx.init", "", CStr(Math.Round(BMcorroded.Zxx, MyI.RoundSX)), MyI.UnitSxx)

                        ' About the vertical axis all three plates share the centroid, so Iyy is
                        ' the plain sum of their own b·t³/12 terms. Syy divides by half the
                        ' corroded flange width.
                        BMcorroded.Iyy = tWeb * A1 ^ 3 / 12 + h1 * tw1 ^ 3 / 12 + tFlange * A1 ^ 3 / 12
                        MyXML.Add_SimpleEqual("I", "yy.final", "(t.loss.L x b.f.final^3)/12 + T tw.final^3/12 + (t2 x b.f.final^3)/12 = " & CStr(Math.Round(BMcorroded.Iyy, MyI.RoundIX)), MyI.UnitI)

                        BMcorroded.Syy = BMcorroded.Iyy / (0.5 * A1)
                        BMcorroded.Zyy *= BMcorroded.Syy / BM.Syy

                        BMcorroded.A = y1
                        BMcorroded.tf = Math.Min(tFlange, tWeb)
                        BMcorroded.tw = tw1
                        BMcorroded.bf = A1
                    Case 1 'circle
                        ' With single-face loss, the wall loses the average of the two side losses
                        ' and the inside diameter is kept. For example, D = 24, tP = 0.5 and
                        ' losses of 0.1 on each side give tP1 = 0.4 and D1 = 24 - 1 + 0.8 = 23.8.
                        If PipeLossBothSides = False Then
                            tP1 = Math.Max(BM.tP - 0.5 * (tLossL + tLossR), 0)
                            D1 = BMcorroded.D - BMcorroded.tP * 2 + tP1 * 2
                            MyXML.Add_ThreeParameterMerge("t", "pipe.final", "t", "p.i", "", "-", "0.5(", "t", "loss.L", "", "+", "t", "loss.R", "", ")", CStr(Math.Round(tP1, MyI.RoundDX)), MyI.UnitD)
                            MyXML.Add_ThreeParameterMerge("D", "pipe.final", "D", "p.i", "", "-", "2", "t", "p.i", "", "+", "t", "new", "", "", CStr(Math.Round(D1, MyI.RoundDX)), MyI.UnitD & " final diameter")
                            BMcorroded.Ixx = PipeI(D1, tP1, 12, MyXML, "xx", MyI)
                            BMcorroded.Iyy = BMcorroded.Ixx
                            BMcorroded.Sxx = PipeSxx(D1, tP1, 12, MyXML, "xx", MyI)
                            BMcorroded.Syy = BMcorroded.Sxx
                            BMcorroded.Zxx = PipeZ(D1, tP1, 12, MyXML, "xx", MyI)
                            BMcorroded.Zyy = BMcorroded.Zxx
                            BMcorroded.A = PipeA(D1, tP1, 12, MyXML, "xx", MyI)
                            BMcorroded.D = D1
                            BMcorroded.tP = tP1
                            BMcorroded.J = PipeJ(D1, tP1, 12)
                        Else
                            ' Both-face mode removes the full sum of the side losses from the wall
                            ' and takes the same sum off the outside diameter. For example, tP =
                            ' 0.5 and D = 24 with losses of 0.1 + 0.1 give tP1 = 0.3 and D1 =
                            ' 23.8.
                            tP1 = Math.Max(BM.tP - (tLossL + tLossR), 0)
                            MyXML.Add_ThreeParameterMerge("t", "pipe.final", "t", "p.i", "", "-", "0.5(", "t", "loss.L", "", "+", "t", "loss.R", "", ")", CStr(Math.Round(tP1, MyI.RoundDX)), MyI.UnitD)
                            D1 = BMcorroded.D - (tLossL + tLossR)
                            MyXML.Add_ThreeParameterMerge("D", "pipe.final", "D", "p.i", "", "-", "(", "t", "loss.L", "", "+", "t", "Loss.R", "", ")", CStr(Math.Round(D1, MyI.RoundDX)), MyI.UnitD & " final diameter")
                            BMcorroded.Ixx = PipeI(D1, tP1, 12, MyXML, "xx", MyI)
                            BMcorroded.Iyy = BMcorroded.Ixx
                            BMcorroded.Sxx = PipeSxx(D1, tP1, 12, MyXML, "xx", MyI)
                            BMcorroded.Syy = BMcorroded.Sxx
                            BMcorroded.Zxx = PipeZ(D1, tP1, 12, MyXML, "xx", MyI)
                            BMcorroded.Zyy = BMcorroded.Zxx
                            BMcorroded.A = PipeA(D1, tP1, 12, MyXML, "xx", MyI)
                            BMcorroded.D = D1
                            BMcorroded.tP = tP1
                            BMcorroded.J = PipeJ(D1, tP1, 12)
                        End If

                    ' Treated as a hollow rectangle: outer depth and width shrink by the sum of
                    ' the side losses, and each wall by their average. Every property is scaled by
                    ' the ratio of the hollow-rectangle formula for the new and original
                    ' dimensions. These are b·h − inner for area, b·h³/12 for Ixx and b·h²/6 for
                    ' Sxx, with the matching transposed forms for the y axis.
                    Case 2 'custom WF shape
                        h1 = BMcorroded.D - tLossL - tLossR
                        A1 = BMcorroded.bf - (tLossL + tLossR)
                        ttL = Math.Max(BMcorroded.tf - 0.5 * (tLossL + tLossR), 0)
                        ttR = Math.Max(BMcorroded.tw - 0.5 * (tLossL + tLossR), 0)
                        tP1 = Math.Max(BMcorroded.tP - 0.5 * (tLossL + tLossR), 0)

                        Dim AA1 = A1 * h1 - (h1 - 2 * ttL) * (A1 - 2 * ttR)
                        BMcorroded.A *= AA1 / (BM.bf * BM.D - (BM.D - 2 * BM.tf) * (BM.bf - 2 * BM.tw))

                        Dim t1 As Double = (A1 * h1 ^ 3 - (A1 - ttR * 2) * (h1 - 2 * ttL) ^ 3) / 12
                        Dim t2 As Double = (A1 ^ 3 * h1 - (A1 - ttR * 2) ^ 3 * (h1 - 2 * ttL)) / 12
                        Dim t3 As Double = (BM.bf * BM.D ^ 3 - (BM.bf - BM.tw * 2) * (BM.D - 2 * BM.tf) ^ 3) / 12
                        Dim t4 As Double = (BM.bf ^ 3 * BM.D - (BM.bf - BM.tw * 2) ^ 3 * (BM.D - 2 * BM.tf)) / 12
                        BMcorroded.Ixx *= t1 / t3
                        BMcorroded.Iyy *= t2 / t4
                        BMcorroded.tw = ttR
                        BMcorroded.tP = tP1

                        Dim A3 As Double = (A1 * h1 ^ 2 - (A1 - ttR * 2) * (h1 - 2 * ttL) ^ 2) / 6
                        Dim A4 As Double = (A1 ^ 2 * h1 - (A1 - ttR * 2) ^ 2 * (h1 - 2 * ttL)) / 6
                        Dim B3 As Double = (BM.bf * BM.D ^ 2 - (BM.bf - BM.tw * 2) * (BM.D - 2 * BM.tf) ^ 2) / 6
                        Dim B4 As Double = (BM.bf ^ 2 * BM.D - (BM.bf - BM.tw * 2) ^ 2 * (BM.D - 2 * BM.tf)) / 6
                        BMcorroded.Sxx *= A3 / B3
                        BMcorroded.Syy *= A4 / B4
                        BMcorroded.Zxx *= A3 / B3
                        BMcorroded.Zyy *= A4 / B4
                    ' Type 4 keeps the input properties unchanged even when there is loss.
                    Case 4
                    Case 5
                        ' Solid round: the diameter shrinks by the sum of the side losses, and tP1
                        ' is then set to the radius so the pipe helpers describe a solid bar.
                        tP1 = Math.Max(BM.tP - 0.5 * (tLossL + tLossR), 0)
                        D1 = BMcorroded.D - (tLossL + tLossR)
                        MyXML.Add_ThreeParameterMerge("D", "pipe.final", "D", "p.i", "", "-", "(", "t", "loss.L", "", "+", "t", "loss.R", "", "", CStr(Math.Round(D1, MyI.RoundDX)), MyI.UnitD & " final diameter")
                        tP1 = D1 / 2
                        BMcorroded.Ixx = PipeI(D1, tP1, 12, MyXML, "xx", MyI)
                        BMcorroded.Iyy = BMcorroded.Ixx
                        BMcorroded.Sxx = PipeSxx(D1, tP1, 12, MyXML, "xx", MyI)
                        BMcorroded.Syy = BMcorroded.Sxx
                        BMcorroded.Zxx = PipeZ(D1, tP1, 12, MyXML, "xx", MyI)
                        BMcorroded.Zyy = BMcorroded.Zxx
                        BMcorroded.A = PipeA(D1, tP1, 12, MyXML, "xx", MyI)
                        BMcorroded.D = D1
                        BMcorroded.tP = tP1
                        BMcorroded.J = PipeJ(D1, tP1, 12)
                    ' Solid rectangle, scaled by powers of the dimension ratios: area by b·h, Ixx
                    ' by h³·b, Sxx and Zxx by h²·b, and transposed for y. For example, h from 10
                    ' to 9.8 multiplies Ixx by 0.98³ ≈ 0.941 before the width ratio.
                    Case 6
                        h1 = BMcorroded.D - tLossL - tLossR
                        A1 = BMcorroded.bf - (tLossL + tLossR)
                        y1 = A1 * h1
                        BMcorroded.A *= y1 / (BM.D * BM.bf)
                        BMcorroded.Ixx *= (h1 / BM.D) ^ 3 * (A1 / BM.bf)
                        BMcorroded.Iyy *= (A1 / BM.bf) ^ 3 * (h1 / BM.D)
                        BMcorroded.Sxx *= (h1 / BM.D) ^ 2 * (A1 / BM.bf)
                        BMcorroded.Syy *= (A1 / BM.bf) ^ 2 * (h1 / BM.D)
                        BMcorroded.Zxx *= (h1 / BM.D) ^ 2 * (A1 / BM.bf)
                        BMcorroded.Zyy *= (A1 / BM.bf) ^ 2 * (h1 / BM.D)
                End Select
            End If

            Return BMcorroded
        End Function

        ''' <summary>
        ''' Corrodes the king beam and an equivalent beam built from the sheet pile, whose width is
        ''' 2 × SheetInit.b converted by ConvDX. BMequivalent's published Ixx, Sxx and Zxx are then
        ''' scaled by the ratio of corroded to uncorroded combined values, nBeams × king beam +
        ''' sheet.
        ''' </summary>
        Public Function CombiWallReturnEquivalentBeam(ByRef BMequivalent As SteelBeam, ByRef SheetInit As SheetPile, ByRef EL As Double, ByRef ST As Stage, ByRef MyN As Integer, ByRef WallX As Double, ByRef nBeams As Integer, ByRef KingBeam As SteelBeam, ByRef SpaceWalls As Double, ByRef Esteel As Double, ByRef FySteel As Double, ByRef MyI As ProjectInformation, ByRef MyXML As MyXML_Result) As SteelBeam
            Dim RB As SteelBeam = BMequivalent
            Dim tLoss As Double
            Dim BMsheet As SteelBeam
            Dim KingBeamCorroded As SteelBeam
            Dim BMsheetCorroded As SteelBeam
            MyXML.Add_SimpleText("Adjust king beam propetries for corrosion:")
            KingBeamCorroded = ReturnAdjustedSteelBeam(KingBeam, EL, ST, MyN, WallX, MyXML, MyI, False)
            BMsheet = MOD_Walls.ReturnEquivalentBeamFromSheetPile(SheetInit, Esteel, FySteel, 2 * SheetInit.b * MyI.ConvDX, MyI, MOD_3D_Project.Project3D.UsePlasticSectionModulusForSheetPiles)
            BMsheetCorroded = BMsheet
            MyXML.Add_SimpleText("Adjust equivalent sheet propetries for corrosion:")
            Me.AdjustSheetBeamProperties(BMsheetCorroded, EL, ST, MyN, SheetInit, tLoss, WallX, MyXML, MyI)

            ' A_KingBeams holds the uncorroded combined Ixx, the denominator for the inertia
            ' ratio; Sxx_KingBeams is the matching denominator for Sxx.
            Dim A_KingBeams As Double = KingBeam.Ixx * nBeams + BMsheet.Ixx
            Dim Sxx_KingBeams As Double = KingBeam.Sxx * nBeams + BMsheet.Sxx

            Dim I_KingBeams As Double = KingBeamCorroded.Ixx * nBeams + BMsheetCorroded.Ixx
            Dim S_KingBeams As Double = KingBeamCorroded.Sxx * nBeams + BMsheetCorroded.Sxx

            MyXML.Add_TwoParameterAdd("I", "xx.final", "nBeams * I", "xx.kingBeam.final", "I", "xx.sheets.final", CStr(Math.Round(I_KingBeams, MyI.RoundIX)), MyI.UnitI)
            MyXML.Add_TwoParameterAdd("S", "xx.final", "nBeams * S", "xx.kingBeam.final", "S", "xx.sheets.final", CStr(Math.Round(S_KingBeams, MyI.RoundSX)), MyI.UnitSxx)

            ' For example, nBeams = 1 with king Ixx 1000 and sheet Ixx 200 gives 1200. A corroded
            ' 900 + 180 = 1080 scales RB.Ixx by 0.9. Zxx uses the Sxx ratio because no
            ' plastic-modulus sum is formed.
            RB.Ixx *= I_KingBeams / A_KingBeams
            RB.Sxx *= S_KingBeams / Sxx_KingBeams
            RB.Zxx *= S_KingBeams / Sxx_KingBeams
            MyXML.Add_FractionTwoByOne("I", "xx.comb.final", "", "I", "xx.comb.published", "I", "xx.final", "", "I", "xx.o", "", CStr(Math.Round(RB.Ixx, MyI.RoundIX)), MyI.UnitI)
            MyXML.Add_FractionTwoByOne("S", "xx.comb.final", "", "S", "xx.comb.published", "S", "xx.final", "", "S", "xx.o", "", CStr(Math.Round(RB.Sxx, MyI.RoundSX)), MyI.UnitSxx)
            MyXML.Add_FractionTwoByOne("Z", "xx.comb.final", "", "Z", "xx.comb.published", "Z", "xx.final", "", "Z", "xx.o", "", CStr(Math.Round(RB.Zxx, MyI.RoundSX)), MyI.UnitSxx)

            Return RB
        End Function

#End Region

    End Class
End Module
End Namespace
