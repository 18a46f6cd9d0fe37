' Holds the unsaturated-soil parameters for one material and evaluates the soil-water
' characteristic curve (SWCC) and relative permeability from them. Callers pick a curve with
' SWCCModel and a permeability curve with PermeabilityModel. CalculateSaturation maps suction to
' saturation, CalculateSuctionForSaturation maps saturation back to suction, and
' GetUnsaturatedPermeability scales a saturated permeability by the relative factor.
' SetDefaultParameters and ModifyUnits keep the suction-type fields in the project's stress units.
' WriteToXML and ReadFromXML must use the same element names to round-trip. GenerateTable relies
' on GetRowCountForUnsatTable agreeing exactly with the rows it fills.
Imports System.Xml

Namespace DEEPEX2014
''' <summary>
''' The module only wraps the class, so other code refers to it as
''' MOD_UnsaturatedParameters.UnsatParameters, as Clone and GetRowCountForUnsatTable do here.
''' </summary>
Public Module MOD_UnsaturatedParameters

    ''' <summary>
    ''' Every field is a public mutable value. The forward and inverse curve methods read whichever
    ''' field group matches SWCCModel, so changing the model without filling its group leaves the
    ''' field defaults in effect.
    ''' </summary>
    Public Class UnsatParameters
        ' =================================================================
        ' FOUNDATION & CORE PARAMETERS
        ' Constants for SWCC & Permeability Models
        ' =================================================================
        Public Const SWCC_VanGenuchten As Integer = 0
        ''' <summary>
        ''' The integer values are what SWCCModel holds and what WriteToXML stores, so saved files
        ''' depend on them staying the same. GenerateTable and GetRowCountForUnsatTable also switch
        ''' on the raw numbers 0 to 4.
        ''' </summary>
        Public Const SWCC_FredlundXing As Integer = 1
        Public Const SWCC_SimplePower As Integer = 2
        Public Const SWCC_BrooksCorey As Integer = 3
        Public Const SWCC_ModifiedVanGenuchten As Integer = 4

        ''' <summary>
        ''' HysteresisModel takes one of these values. Within this class it is only copied, saved
        ''' and set to None by SetDefaultParameters.
        ''' </summary>
        Public Const HYSTERESIS_None As Integer = 0
        Public Const HYSTERESIS_Simple As Integer = 1
        Public Const HYSTERESIS_Advanced As Integer = 2

        ''' <summary>
        ''' This numbering is separate from the SWCC constants. PERM_FredlundXing has no branch of
        ''' its own in CalculateRelativePermeability, so it falls to the Van Genuchten permeability.
        ''' </summary>
        Public Const PERM_VanGenuchten As Integer = 0
        Public Const PERM_FredlundXing As Integer = 1
        Public Const PERM_Simple As Integer = 2

        ' Parameter sources (simplified)
        Public Const SOURCE_Laboratory As String = "Laboratory"
        Public Const SOURCE_Estimated As String = "Estimated"
        Public Const SOURCE_Literature As String = "Literature"
        Public Const SOURCE_Correlation As String = "Correlation"

        Public PhiB As Double = 0.0#                   ' (deg)  - phiB
        Public SWCCModel As Integer = SWCC_VanGenuchten      ' SWCC model selection
        ''' <summary>
        ''' Sres and Ss bound the saturation range. VG, its inverse and MVG scale between Sres and
        ''' Ss. FX and BC scale between Sres and 1, ignoring Ss.
        ''' </summary>
        Public Sres As Double               ' Residual saturation
        Public Ss As Double = 1.0#          ' Saturated saturation
        ''' <summary>
        ''' Alpha is in inverse suction units, which is why ModifyUnits divides it by the stress
        ''' factor while the other suction fields are multiplied.
        ''' </summary>
        Public VG_Alpha As Double = 0.0  ' VG: Small value = large pores, slow drainage 
        Public VG_n As Double = 1.0#         ' VG pore-size distribution parameter
        ''' <summary>
        ''' SetDefaultParameters sets m from n as 1 - 1/n. For example, n = 2 gives m = 0.5. Reading
        ''' from XML or editing by hand can break that link.
        ''' </summary>
        Public VG_m As Double = 1.0#                  ' VG shape parameter (typically = 1 - 1/n)
        Public FX_a As Double = 0.0   ' FX: Small value = large pores, slow drainage
        Public FX_n As Double = 1.0#         ' FX slope parameter (affects drainage rate)
        Public FX_m As Double = 1.0#       ' FX shape parameter (affects curve steepness)
        Public BC_Psi_AEV As Double = 0         ' BC: Small value = large pores, slow drainage
        Public BC_Lambda As Double = 1          ' BC: 0 to 1 - pore-size distribution 0=poor, 1=broad (affects curve steepness)
        Public SP_PsiR As Double = 1.0#     ' SP: Small value = large pores, slow drainage
        Public SP_Lambda As Double = 0.5    ' SP: Power law exponent 0 = ultra-broad, theoretically unbounded, I recommend 0.1-1.0
        ''' <summary>
        ''' The three MVG fields are used only by the MVG inverse, its transition helper and the
        ''' table. They take no part in CalculateSaturation.
        ''' </summary>
        Public MVG_Se0_Prime As Double = 0.85
        Public MVG_P0_Prime As Double = 0.02
        Public MVG_Lambda As Double = 2.0

        Public HysteresisModel As Integer = HYSTERESIS_None      ' Hysteresis model selection
        Public PermeabilityModel As Integer = PERM_VanGenuchten  ' Permeability model selection
        Public UseNonLinearPhiB As Boolean = False             ' Consider changes in the friction angle with changes in the matric suction (non-linear).

        Public UseUserDefinedPermeabilities As Boolean = False
        Public PermTortuosity As Double = 0.5          ' Permeability tortuosity exponent
        ''' <summary>
        ''' A value of 0 hides the Max Suction table row. It is also the cap on the MVG inverse's
        ''' fallback result.
        ''' </summary>
        Public MaxSuctionLimit As Double = 0.0         ' Maximum suction limit (optional, 0 = no limit)

        ' Metadata
        Public DataSource As String = SOURCE_Estimated
        Public QualityRating As Integer = 0
        Public Comments As String = ""
        ''' <summary>
        ''' The list is cloned, saved and read back here. ReadFromXML replaces it with a new list
        ''' before filling it.
        ''' </summary>
        Public UserPermeabilities As New List(Of Dpoint)     '(kVol,saturation) e.g. 0.8,2

        ''' <summary>
        ''' Converts the suction-dimension fields with one stress factor U.S. Alpha is divided by it
        ''' because it is a reciprocal suction, and every other field is multiplied. With DoRound
        ''' set, alpha is rounded to 5 fixed decimals, while suction values use the unit-specific
        ''' U.rS digits. Calling it twice applies the factor twice, so callers must convert each set
        ''' only once.
        ''' </summary>
        Public Sub ModifyUnits(ByRef U As UnitConversion, ByRef DoRound As Boolean)
            VG_Alpha *= 1 / U.S      ' alpha converted to unit powers
            FX_a *= U.S
            BC_Psi_AEV *= U.S
            SP_PsiR *= U.S
            MaxSuctionLimit *= U.S
            If DoRound Then
                VG_Alpha = Math.Round(VG_Alpha, 5)
                FX_a = Math.Round(FX_a, U.rS)
                BC_Psi_AEV = Math.Round(BC_Psi_AEV, U.rS)
                SP_PsiR = Math.Round(SP_PsiR, U.rS)
                MaxSuctionLimit = Math.Round(MaxSuctionLimit, U.rS)
            End If
        End Sub
        ''' <summary>
        ''' Copies every scalar field into a fresh instance. UserPermeabilities gets new Dpoint
        ''' objects, so edits to the clone's points do not reach this instance. If this list is
        ''' Nothing, the clone keeps the empty list its constructor created.
        ''' </summary>
        Public Function Clone() As MOD_UnsaturatedParameters.UnsatParameters
            Dim NewUnsat As New MOD_UnsaturatedParameters.UnsatParameters

            NewUnsat.PhiB = PhiB
            NewUnsat.SWCCModel = SWCCModel
            NewUnsat.Sres = Sres
            NewUnsat.Ss = Ss
            NewUnsat.VG_Alpha = VG_Alpha
            NewUnsat.VG_n = VG_n
            NewUnsat.VG_m = VG_m
            NewUnsat.FX_a = FX_a
            NewUnsat.FX_n = FX_n
            NewUnsat.FX_m = FX_m
            NewUnsat.BC_Psi_AEV = BC_Psi_AEV
            NewUnsat.BC_Lambda = BC_Lambda
            NewUnsat.SP_PsiR = SP_PsiR
            NewUnsat.SP_Lambda = SP_Lambda
            NewUnsat.HysteresisModel = HysteresisModel
            NewUnsat.PermeabilityModel = PermeabilityModel
            NewUnsat.UseNonLinearPhiB = UseNonLinearPhiB
            NewUnsat.PermTortuosity = PermTortuosity
            NewUnsat.MaxSuctionLimit = MaxSuctionLimit
            NewUnsat.DataSource = DataSource
            NewUnsat.QualityRating = QualityRating
            NewUnsat.Comments = Comments
            'Mod 26
            NewUnsat.MVG_Se0_Prime = MVG_Se0_Prime
            NewUnsat.MVG_P0_Prime = MVG_P0_Prime
            NewUnsat.MVG_Lambda = MVG_Lambda
            NewUnsat.UseUserDefinedPermeabilities = UseUserDefinedPermeabilities
            'user permeabilities
            If Me.UserPermeabilities IsNot Nothing Then
                ' Each point is rebuilt from X and Y rather than sharing the same Dpoint
                ' reference.
                For Each v In Me.UserPermeabilities
                    NewUnsat.UserPermeabilities.Add(New Dpoint With {.X = v.X, .Y = v.Y})
                Next
            End If
            Return NewUnsat

        End Function
        ''' <summary>
        ''' Fills a material with starting values by soil class: 0 clay, 1 clayey silt, 2 silty
        ''' sand, and any other value, including 3 sand. phiPrime only sets PhiB through a
        ''' class-specific fraction, for example 30 × 0.4 = 12 for clayey silt. The curve model is
        ''' always set to Van Genuchten, but the FX, BC and SP fields are filled too, so switching
        ''' models later still gives usable values.
        ''' </summary>
        Public Sub SetDefaultParameters(ByVal soilType As Integer, ByRef MyUnitSystem As Integer, Optional phiPrime As Double = 30.0#)
            ' soilType: 0=clay, 1=clayey_silt, 2=silty_sand, 3=sand
            'These are default values (and can be used for uncalibrated parameters).
            Dim massToFluid As Integer = 2
            Dim Bstress As Double = 0
            ' Bstress is the stress conversion factor for the chosen unit system. Every suction
            ' value below is written in base units and multiplied by it, and alpha is divided by
            ' it.
            Bstress = MOD_UnitConversions.DetermineUnitConvertorStress(massToFluid, MyUnitSystem)

            Select Case soilType
                Case 1 ' Clayey_Silt
                    PhiB = phiPrime * 0.4
                    SWCCModel = SWCC_VanGenuchten
                    VG_Alpha = 0.05 / Bstress ' 1/(kPa or psf)
                    VG_n = 1.2
                    ' Example: n = 1.2 gives m = 1 - 1/1.2 ≈ 0.1667.
                    VG_m = 1.0 - 1.0 / VG_n
                    Sres = 0.1
                    Ss = 1.0
                    DataSource = SOURCE_Estimated
                    MaxSuctionLimit = 100.0 * Bstress
                    'Mod.V3.FX
                    FX_a = 100.0 * Bstress
                    BC_Psi_AEV = 20.0 * Bstress
                    SP_PsiR = 10.0 * Bstress
                Case 2 ' Silty_Sand
                    PhiB = phiPrime * 0.5
                    SWCCModel = SWCC_VanGenuchten
                    VG_Alpha = 0.2 / Bstress
                    VG_n = 1.4
                    VG_m = 1.0 - 1.0 / VG_n
                    Sres = 0.05
                    Ss = 1.0
                    MaxSuctionLimit = 75 * Bstress
                    'Mod.V3.FX
                    FX_a = 30.0 * Bstress
                    BC_Psi_AEV = 5 * Bstress
                    SP_PsiR = 3.0 * Bstress
                    DataSource = SOURCE_Estimated
                Case 0 'CLAY
                    PhiB = phiPrime * 0.3
                    SWCCModel = SWCC_VanGenuchten
                    VG_Alpha = 2.0 / Bstress
                    VG_n = 2.0
                    VG_m = 1.0 - 1.0 / VG_n
                    Sres = 0.02
                    Ss = 1.0
                    MaxSuctionLimit = 50 * Bstress
                    'Mod.V3.FX
                    FX_a = 5.0 * Bstress
                    BC_Psi_AEV = 1.0 * Bstress
                    SP_PsiR = 0.5 * Bstress
                    DataSource = SOURCE_Estimated
                Case Else
                    PhiB = phiPrime * 0.5
                    SWCCModel = SWCC_VanGenuchten
                    VG_Alpha = 0.5 / Bstress
                    VG_n = 1.5
                    VG_m = 1.0 - 1.0 / VG_n
                    Sres = 0.05
                    Ss = 1.0
                    MaxSuctionLimit = 25.0 * Bstress
                    'Mod.V3.FX
                    FX_a = 50.0 * Bstress
                    BC_Psi_AEV = 10.0 * Bstress
                    SP_PsiR = 5.0 * Bstress
                    DataSource = SOURCE_Estimated
            End Select
            'COMMON DEFAULTS FOR ALL SOIL TYPES
            PermeabilityModel = PERM_VanGenuchten
            HysteresisModel = HYSTERESIS_None
            PermTortuosity = 0.5
            QualityRating = 1
            'Round MaxSuctionLimit for clean display
            MaxSuctionLimit = Math.Round(MaxSuctionLimit, 3)

        End Sub
        ''' <summary>
        ''' Multiplies the saturated permeability by the relative factor from
        ''' CalculateRelativePermeability, which uses Sres, Ss and the VG parameters. For example,
        ''' ks = 1e-6 with a relative factor of 0.0127 gives 1.27e-8.
        ''' </summary>
        Public Function GetUnsaturatedPermeability(ByVal saturation As Double, ByVal kSaturated As Double) As Double
            Dim u = CalculateRelativePermeability(saturation)
            Return kSaturated * u
        End Function
        ''' <summary>
        ''' Zero or negative suction returns exactly 1.0 even when Ss is below 1. Modified Van
        ''' Genuchten has no forward branch, so it reaches Case Else and uses the standard VG curve,
        ''' while the inverse has a dedicated MVG branch.
        ''' </summary>
        Public Function CalculateSaturation(ByVal matricSuction As Double) As Double
            ' 
            ' matricSuction: Matric suction (kPa or psf)
            ' 
            ' Returns: Degree of saturation (0-1) => Returns effective saturation (Sres to Ss range)   

            ' Handle edge cases
            If matricSuction <= 0 Then Return 1.0 ' At or below water table            
            ' Calculate saturation based on selected model
            'Mod.V3.FX           
            Select Case SWCCModel
                Case SWCC_VanGenuchten
                    Return CalculateSaturation_VG(matricSuction)
                Case SWCC_FredlundXing
                    Return CalculateSaturation_FX(matricSuction)
                Case SWCC_BrooksCorey
                    Return CalculateSaturation_BC(matricSuction)
                Case SWCC_SimplePower
                    Return CalculateSaturation_SP(matricSuction)
                Case Else
                    Return CalculateSaturation_VG(matricSuction) ' Default
            End Select
        End Function
        '**************  Functions for the Swcc Model      *****************************************
        Private Function CalculateSaturation_VG(ByVal psi As Double) As Double
            Try
                ' Worked example with alpha 0.05, n 1.2, m 0.1667 and psi 100: (5)^1.2 ≈ 6.898,
                ' and 7.898^0.1667 ≈ 1.411, so the relative value is ≈ 0.709. With Sres 0.1 and Ss
                ' 1 the result is ≈ 0.738.
                Dim relativeSaturation = 1.0 / (1.0 + (VG_Alpha * psi) ^ VG_n) ^ VG_m
                Return Sres + (Ss - Sres) * relativeSaturation
            Catch
                Return Sres ' Fallback
            End Try
        End Function
        ''' <summary>
        ''' Fredlund-Xing form without a correction factor. At psi = 0 the log term is ln(e) = 1, so
        ''' the relative value starts at 1. Example: a 100, n 1, m 1, psi 100 gives 1/ln(e+1) ≈
        ''' 0.762, and with Sres 0.1 the result is ≈ 0.785.
        ''' </summary>
        Private Function CalculateSaturation_FX(ByVal psi As Double) As Double
            Try
                Dim logTerm = Math.Log(Math.E + (psi / FX_a) ^ FX_n)
                Dim relativeSaturation = (1.0 / logTerm) ^ FX_m
                Return Sres + (1 - Sres) * relativeSaturation
            Catch
                Return Sres
            End Try
        End Function
        ''' <summary>
        ''' Brooks-Corey returns full saturation (1.0, not Ss) up to the air-entry suction. Beyond
        ''' it saturation falls as a power. Example: AEV 20, lambda 1, psi 40 gives 0.5, and with
        ''' Sres 0.1 the result is 0.55.
        ''' </summary>
        Private Function CalculateSaturation_BC(ByVal psi As Double) As Double
            Try
                If psi <= BC_Psi_AEV Then Return 1.0
                Dim relativeSaturation = (BC_Psi_AEV / psi) ^ BC_Lambda
                Return Sres + (1 - Sres) * relativeSaturation
            Catch
                Return Sres
            End Try
        End Function
        ''' <summary>
        ''' The simple power law ignores Sres and Ss and returns the power term directly. Example:
        ''' PsiR 10, lambda 0.5, psi 40 gives (0.25)^0.5 = 0.5. The inverse SP also works on this
        ''' raw value, so the pair stays consistent.
        ''' </summary>
        Private Function CalculateSaturation_SP(ByVal psi As Double) As Double
            Try
                If psi <= SP_PsiR Then Return 1.0
                Return (SP_PsiR / psi) ^ SP_Lambda ' Returns effective saturation
            Catch
                Return 0.0 ' Will be bounded to Sres by caller
            End Try
        End Function
        ''' <summary>
        ''' Dispatches on PermeabilityModel. PERM_Simple is S cubed using the actual saturation
        ''' passed in, for example 0.8 gives 0.512. Every other value uses the VG/Mualem form.
        ''' </summary>
        Public Function CalculateRelativePermeability(ByVal saturation As Double) As Double
            Select Case PermeabilityModel
                Case PERM_VanGenuchten
                    Return CalculateKrel_VG(saturation)
                Case PERM_Simple
                    Return saturation ^ 3
                Case Else
                    Return CalculateKrel_VG(saturation)
            End Select
        End Function
        Private Function CalculateKrel_VG(ByVal S As Double) As Double
            Try

                ' Effective saturation is clamped to 0..1, so saturations outside Sres..Ss give a
                ' relative factor of exactly 0 or 1 rather than a negative base or a value above
                ' one.
                Dim Se = (S - Sres) / (Ss - Sres)
                Se = Math.Max(0, Math.Min(1, Se))
                ' Mualem-VG with tortuosity L: Se^L × [1 - (1 - Se^(1/m))^m]^2. Example: Se 0.5, m
                ' 0.5, L 0.5 gives 0.25, then 0.75^0.5 ≈ 0.866, then 0.134² ≈ 0.018, then × 0.707
                ' ≈ 0.0127.
                Return Se ^ PermTortuosity * (1 - (1 - Se ^ (1 / VG_m)) ^ VG_m) ^ 2
            Catch
                Return 0.0
            End Try
        End Function
        '******************************************************
        '************ XML WRITE/READ Not tested ***************
        '******************************************************
        Public Sub WriteToXML(ByRef w As XmlWriter, id As String, Optional ByRef GENNAME As String = "UnsatParameters")
            ' Write main element with ID
            w.WriteStartElement(GENNAME)
            ' Element names written here are the keys ReadFromXML matches with Select Case, so
            ' renaming one side alone drops that value on reload.
            w.WriteAttributeString("ID", id)

            'Foundation & Core Parameters
            w.WriteElementString("PhiB", PhiB.ToString())
            w.WriteElementString("SWCCModel", SWCCModel.ToString())
            w.WriteElementString("Sres", Sres.ToString())
            w.WriteElementString("Ss", Ss.ToString())
            w.WriteElementString("VG_Alpha", VG_Alpha.ToString())
            w.WriteElementString("VG_n", VG_n.ToString())
            w.WriteElementString("VG_m", VG_m.ToString())
            w.WriteElementString("FX_a", FX_a.ToString())
            w.WriteElementString("FX_n", FX_n.ToString())
            w.WriteElementString("FX_m", FX_m.ToString())
            w.WriteElementString("BC_Psi_AEV", BC_Psi_AEV.ToString())
            w.WriteElementString("BC_Lambda", BC_Lambda.ToString())
            w.WriteElementString("SP_PsiR", SP_PsiR.ToString())
            w.WriteElementString("SP_Lambda", SP_Lambda.ToString())
            w.WriteElementString("HysteresisModel", HysteresisModel.ToString())
            w.WriteElementString("PermeabilityModel", PermeabilityModel.ToString())
            w.WriteElementString("UseNonLinearPhiB", UseNonLinearPhiB.ToString())
            ' This value and the MVG values and flag below are passed without ToString and are
            ' converted to text implicitly, while the earlier fields call ToString.
            w.WriteElementString("MaxSuctionLimit", MaxSuctionLimit)
            w.WriteElementString("PermTortuosity", PermTortuosity.ToString())
            w.WriteElementString("DataSource", DataSource)
            w.WriteElementString("QualityRating", QualityRating.ToString())
            w.WriteElementString("Comments", Comments)

            w.WriteElementString("MVG_Se0_Prime", MVG_Se0_Prime)
            w.WriteElementString("MVG_P0_Prime", MVG_P0_Prime)
            w.WriteElementString("MVG_Lambda", MVG_Lambda)
            w.WriteElementString("UseUserDefinedPermeabilities", UseUserDefinedPermeabilities)

            'Lists / Tables - Permeability data
            If Me.UserPermeabilities IsNot Nothing Then
                ' The list is written only when not Nothing. A reload without this element leaves
                ' the fresh empty list that ReadFromXML creates.
                MOD_XML.WriteDpointListToXML(w, Me.UserPermeabilities, "UserPermeabilities", "List")
            End If

            ' Close main element
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Reads the unsaturated parameters from XML nodes
        ''' </summary>
        ''' <param name="wn"></param>
        ''' <remarks></remarks>
        Public Sub ReadFromXML(ByRef wn As XmlNodeList)

            'Initialize for XML reading
            UserPermeabilities = New List(Of Dpoint)

            ' Each child element is matched by local name. Unknown names are ignored, and fields
            ' with no element keep their current values, so older files load with defaults for
            ' newer fields. InnerText is converted implicitly to each field's type, and text that
            ' cannot convert raises an exception out of this method.
            For Each xNode As XmlNode In wn
                Select Case xNode.LocalName
                    Case "PhiB"
                        PhiB = xNode.InnerText
                    Case "SWCCModel"
                        SWCCModel = xNode.InnerText
                    Case "Sres"
                        Sres = xNode.InnerText
                    Case "Ss"
                        Ss = xNode.InnerText
                    Case "VG_Alpha"
                        VG_Alpha = xNode.InnerText
                    Case "VG_n"
                        VG_n = xNode.InnerText
                    Case "VG_m"
                        VG_m = xNode.InnerText
                    Case "FX_a"
                        FX_a = xNode.InnerText
                    Case "FX_n"
                        FX_n = xNode.InnerText
                    Case "FX_m"
                        FX_m = xNode.InnerText
                    Case "BC_Psi_AEV"
                        BC_Psi_AEV = xNode.InnerText
                    Case "BC_Lambda"
                        BC_Lambda = xNode.InnerText
                    Case "SP_PsiR"
                        SP_PsiR = xNode.InnerText
                    Case "SP_Lambda"
                        SP_Lambda = xNode.InnerText
                    Case "HysteresisModel"
                        HysteresisModel = xNode.InnerText
                    Case "PermeabilityModel"
                        PermeabilityModel = xNode.InnerText
                    Case "UseNonLinearPhiB"
                        UseNonLinearPhiB = xNode.InnerText
                    Case "MaxSuctionLimit"
                        MaxSuctionLimit = xNode.InnerText
                    Case "PermTortuosity"
                        PermTortuosity = xNode.InnerText
                    Case "DataSource"
                        DataSource = xNode.InnerText
                    Case "QualityRating"
                        QualityRating = xNode.InnerText
                    Case "Comments"
                        Comments = xNode.InnerText
                    Case "MVG_Se0_Prime"
                        MVG_Se0_Prime = xNode.InnerText
                    Case "MVG_P0_Prime"
                        MVG_P0_Prime = xNode.InnerText
                    Case "MVG_Lambda"
                        MVG_Lambda = xNode.InnerText
                    Case "UseUserDefinedPermeabilities"
                        UseUserDefinedPermeabilities = xNode.InnerText
                    Case "UserPermeabilities"
                        ' The list element is handed to MOD_XML as a whole node. Its points are
                        ' appended to the list created at the start of this method.
                        MOD_XML.ReadDpointListFromXML(xNode, Me.UserPermeabilities)
                    Case Else

                End Select
            Next


        End Sub
        ''' <summary>
        ''' Inverse of the SWCC. The target is clamped to 0..1 first, and exactly 1 returns 0 before
        ''' any model runs. Unlike the forward dispatch, the MVG model has its own branch here.
        ''' Several branches return 1,000,000 as a very-dry marker at or below residual saturation.
        ''' </summary>
        Public Function CalculateSuctionForSaturation(ByVal targetSaturation As Double) As Double
            ' 
            ' targetSaturation: Target saturation (0-1 range, actual S not Se)
            ' Returns: Matric suction (kPa or psf) corresponding to the target saturation
            ' 
            ' For saturated conditions where S = 1.0, suction = 0
            ' Van Genuchten and other models become mathematically undefined/problematic near saturation due to asymptotic behavior. 
            ' Hardcoded zero prevents numerical instability and incorrect fitting.

            targetSaturation = Math.Max(0.0, Math.Min(1.0, targetSaturation))
            If targetSaturation = 1.0 Then
                Return 0.0 ' No suction at full saturation
            End If

            Select Case SWCCModel
                Case SWCC_VanGenuchten
                    Return CalculateSuctionForSaturation_VG(targetSaturation)
                Case SWCC_ModifiedVanGenuchten
                    Return CalculateSuctionForSaturation_MVG(targetSaturation)
                Case SWCC_FredlundXing
                    Return CalculateSuctionForSaturation_FX(targetSaturation)
                Case SWCC_BrooksCorey
                    Return CalculateSuctionForSaturation_BC(targetSaturation)
                Case SWCC_SimplePower
                    Return CalculateSuctionForSaturation_SP(targetSaturation)
                Case Else
                    Return CalculateSuctionForSaturation_VG(targetSaturation)
            End Select
        End Function
        ''' <summary>
        ''' Closed-form VG inverse. At or below Sres it returns the 1,000,000 marker, and at or
        ''' above Ss it returns 0. The earlier forward example runs backwards: S 0.738 with Sres
        ''' 0.1, Ss 1, alpha 0.05, n 1.2, m 0.1667 gives Se ≈ 0.709 and a suction of about 100.
        ''' </summary>
        Private Function CalculateSuctionForSaturation_VG(ByVal S As Double) As Double
            Try
                ' Van Genuchten inverse: ψ = (1/α) * [(Se^(-1/m) - 1)^(1/n)]
                ' Where Se is effective saturation, S is actual saturation

                ' Calculate effective saturation from actual saturation
                If S <= Me.Sres Then
                    Return 1000000
                ElseIf S >= Me.Ss Then
                    Return 0.0
                End If

                Dim Se = (S - Me.Sres) / (Me.Ss - Me.Sres) 'per input Sres and Ss
                Dim SePow = Math.Pow(Se, -1.0 / Me.VG_m)
                Dim tmp = SePow - 1.0
                Dim powTerm = Math.Pow(tmp, 1.0 / Me.VG_n)
                Dim suction = powTerm / Me.VG_Alpha 'actual suction
                ' Negative results are floored to zero. The catch returns a fixed 100 in whatever
                ' stress unit the parameters are in.
                Return Math.Max(0.0, suction)

            Catch ex As Exception
                ' If calculation fails, return a high suction (very dry condition)
                Return 100.0 ' kPa
            End Try
        End Function
        ''' <summary>
        ''' FX has no closed-form inverse, so the actual saturation is handed to the bisection
        ''' solver together with the forward FX function. Saturation at or above 1 returns 0 and at
        ''' or below Sres returns the 1,000,000 marker.
        ''' </summary>
        Private Function CalculateSuctionForSaturation_FX(ByVal S As Double) As Double
            Try
                If S <= Sres Then
                    Return 1000000
                ElseIf S >= 1.0 Then
                    Return 0.0
                End If
                'Mod.V3.FX
                'FX iterative inversion
                Dim Se = (S - Me.Sres) / (1.0 - Me.Sres) 'per input Sres
                ' The solver can only return values between 0.1 and 10000, so FX suctions outside
                ' that band come back pinned near its ends.
                Return Me.SolveForSuction_Iterative(S, AddressOf Me.CalculateSaturation_FX)

            Catch ex As Exception
                Return 100.0 ' Fallback
            End Try
        End Function
        ''' <summary>
        ''' Closed-form BC inverse scaled between Sres and 1. Continuing the forward example: S 0.55
        ''' with Sres 0.1 gives Se 0.5, and 20 × 0.5^(-1/1) = 40. The result is floored at the
        ''' air-entry value, and a saturation of 1 also returns the air-entry value.
        ''' </summary>
        Private Function CalculateSuctionForSaturation_BC(ByVal S As Double) As Double
            Try
                ' Brooks-Corey inverse: ψ = AEV * (Se^(-1/λ))
                ' Where Se is effective saturation, S is actual saturation

                If S <= Me.Sres Then
                    Return 1000000
                ElseIf S >= 1.0 Then
                    Return Me.BC_Psi_AEV
                End If

                Dim Se = (S - Me.Sres) / (1.0 - Me.Sres) 'per input Sres
                Dim suction = Me.BC_Psi_AEV * Math.Pow(Se, -1.0 / Me.BC_Lambda)
                Return Math.Max(Me.BC_Psi_AEV, suction)

            Catch ex As Exception
                ' If calculation fails, return AEV (maximum wet condition)
                Return Me.BC_Psi_AEV
            End Try
        End Function
        ''' <summary>
        ''' Uses the saturation directly with no Sres scaling, matching the forward SP curve.
        ''' Example: S 0.5, PsiR 10, lambda 0.5 gives 10 × 0.5^(-2) = 40. Inputs at or below 0.01
        ''' return the 1,000,000 marker, and results are floored at PsiR.
        ''' </summary>
        Private Function CalculateSuctionForSaturation_SP(ByVal S As Double) As Double
            Try
                ' Simple Power Law Model inverse: ψ = ψr * (S^(-1/λ))
                ' Where S is saturation

                ' Handle edge cases
                If S <= 0.01 Then ' Avoid division by zero/log singularity
                    Return 1000000
                ElseIf S >= 1.0 Then
                    Return Me.SP_PsiR
                End If

                Dim suction As Double = Me.SP_PsiR * Math.Pow(S, -1.0 / Me.SP_Lambda)
                Return Math.Max(Me.SP_PsiR, suction)

            Catch ex As Exception
                ' If calculation fails, return reference suction (maximum wet condition)
                Return Me.SP_PsiR
            End Try
        End Function
        ''' <summary>
        ''' Bisection on suction between fixed bounds 0.1 and 10000 (stress units of the
        ''' parameters). It stops when the computed saturation is within 0.001 of the target. It
        ''' assumes saturation falls as suction rises: too-high saturation moves the lower bound up,
        ''' otherwise the upper bound comes down.
        ''' </summary>
        Private Function SolveForSuction_Iterative(ByVal targetSaturation As Double, ByVal saturationFunction As Func(Of Double, Double)) As Double

            Dim tolerance As Double = 0.001 ' 0.1% tolerance
            Dim maxIterations As Integer = 50
            Dim lowSuction As Double = 0.1 ' Minimum suction (kPa)
            Dim highSuction As Double = 10000.0 ' Maximum suction (kPa)
            For iterations As Integer = 1 To maxIterations
                Dim midSuction = (lowSuction + highSuction) / 2.0
                Dim calculatedSaturation = saturationFunction(midSuction)

                If Math.Abs(calculatedSaturation - targetSaturation) < tolerance Then
                    Return midSuction
                End If

                ' Binary search logic
                If calculatedSaturation > targetSaturation Then
                    lowSuction = midSuction ' Need higher suction
                Else
                    highSuction = midSuction ' Need lower suction
                End If
            Next
            ' If no convergence, return best estimate
            Return (lowSuction + highSuction) / 2.0

        End Function
        ''' <summary>
        ''' Converts the suction at residual saturation into a head by dividing by the unit weight
        ''' of water. The result is clamped to 0.1..10. For VG, FX and BC, suction at Sres is the
        ''' 1,000,000 marker, so ordinary unit weights give the 10 cap. A zero unit weight yields
        ''' Double infinity, which is also capped to 10 rather than reaching the catch.
        ''' </summary>
        Public Function GetMaxUnsaturatedHeight(ByVal unitWeightWater As Double) As Double
            ' unitWeightWater: Unit weight of water (kN/m³ or pcf)
            Try
                ' Calculate suction corresponding to minimum saturation (Sres)
                Dim maxSuction = Me.CalculateSuctionForSaturation(Sres)

                ' Convert suction to head
                Dim maxHead = maxSuction / unitWeightWater


                ' Apply reasonable bounds
                Return Math.Min(Math.Max(maxHead, 0.1), 10.0) ' At least 10cm, at most 10m
            Catch ex As Exception
                Return 5.0 ' Safe fallback
            End Try
        End Function
        'Modified Van Genuchten inverse: standard VG below the transition saturation Se_0', exponential form at or above it.
        Private Function CalculateSuctionForSaturation_MVG(ByVal targetSaturation As Double) As Double
            ' VG inverse:ψ = (1/α) * [(Se^(-1/m) - 1)^(1/n)]
            ' Where Se is effective saturation, S is actual saturation
            Try
                Dim Se = (targetSaturation - Sres) / (Ss - Sres)
                Se = Math.Max(0.001, Math.Min(1.0, Se))
                ' denom is 1/alpha, the suction scale shared by both branches.
                Dim denom = (1 / VG_Alpha)

                ' Se < Se_0'
                If Se < MVG_Se0_Prime Then
                    ' Standard VG: Se = (1 + (α * ψ)^n)^(-m)
                    ' Solve for ψ: ψ = (1/α) * [(Se^(-1/m) - 1)^(1/n)]
                    Dim temp = Math.Pow(Se, -1 / VG_m) - 1
                    Dim vgSuction = denom * Math.Pow(temp, 1.0 / VG_n)
                    Return vgSuction
                End If

                ' Se >= Se_0'
                ' Exponential equation instead of the standard VG equation:
                Dim term1 As Double = MVG_P0_Prime * denom
                ' Calculate suction at transition point (from VG equation)
                Dim term2 As Double = CalculateVG_SuctionAtTransition()
                ' term1 appears in both the numerator here and the product below, so it cancels:
                ' the result is the transition suction times exp(term4). At Se equal to Se0' that
                ' is exactly the transition suction, so the two branches meet there.
                Dim term3 As Double = term2 / (term1 * Math.Exp(0)) 'See_prime_0 = 0
                ' Example: Se 1, Se0' 0.85 and lambda 2 give exp(-0.3) = 0.74 times the transition
                ' suction.
                Dim term4 As Double = -MVG_Lambda * (Se - MVG_Se0_Prime)
                Dim suction As Double = term1 * term3 * Math.Exp(term4)
                Return suction
            Catch ex As Exception
                ' If the calculation throws, the result is capped by MaxSuctionLimit. A limit of 0
                ' makes this return 0.
                Return Math.Min(MaxSuctionLimit, 1000.0)
            End Try

        End Function
        ''' <summary>
        ''' Evaluates the VG inverse at the MVG transition saturation Se0'. Example: Se0' 0.85, m
        ''' 0.5, n 2, alpha 2 gives 0.85^-2 ≈ 1.384, then 0.384^0.5 ≈ 0.62, then 0.62/2 ≈ 0.31.
        ''' </summary>
        Private Function CalculateVG_SuctionAtTransition() As Double
            ' Helper function: Calculate suction at transition point using VG equation
            Try
                Dim inner As Double = Math.Pow(MVG_Se0_Prime, (-1 / VG_m)) - 1
                Dim suction As Double = (1 / VG_Alpha) * Math.Pow(inner, (1 / VG_n))
                Return suction
            Catch
                Return (1 / VG_Alpha) ' Safe fallback
            End Try
        End Function

        '******************************************************
        '*****TABLE OF SCREEN & REPORT DISPLAY VALUES *********
        '******************************************************
        Public Function GenerateTable(ByRef MyI As MODprojectInfo.ProjectInformation) As String(,)
            ' The array is sized from the last row index, so it holds rows+1 rows. Column 0 is the
            ' label, 1 the units or description, and 2 the value. Every ii += 1 below needs a
            ' matching count in GetRowCountForUnsatTable, or writes run past the array or leave
            ' blank rows.
            Dim rows As Integer = GetRowCountForUnsatTable(Me)
            Dim Tbl(rows, 2) As String
            Dim ii As Integer = 0
            Tbl(0, 0) = "Parameter"
            Tbl(0, 2) = "Value"
            Tbl(0, 1) = "Units/Description"
            ii += 1
            Tbl(ii, 0) = Mod_Math.GREEK_PHI + "b"
            ' Rounded Doubles are stored in the String array through implicit conversion.
            Tbl(ii, 2) = Math.Round(PhiB, 3)
            Tbl(ii, 1) = "(deg) - Suction friction angle"

            ' Model selection - shared
            ii += 1
            Tbl(ii, 0) = "SWCC Model"
            Tbl(ii, 2) = GetSWCCModelName(SWCCModel)
            Tbl(ii, 1) = "Curve"

            'Mod.V3.FX           
            ' Common parameters for all SWCC models
            ii += 1
            Tbl(ii, 0) = "Sres"
            Tbl(ii, 2) = Math.Round(Sres, 4)
            Tbl(ii, 1) = "Residual saturation"
            ii += 1
            Tbl(ii, 0) = "Ss"
            Tbl(ii, 2) = Math.Round(Ss, 4)
            Tbl(ii, 1) = "Saturated saturation"

            ' Model-specific parameters
            Select Case SWCCModel
                ' The raw integers here must match the SWCC constants. A model number with no case
                ' adds no rows, and the row counter adds none for it either.
                Case 0 'SWCC_VanGenuchten
                    ii += 1
                    Tbl(ii, 0) = Mod_Math.GREEK_ALPHA + " (VG)"
                    Tbl(ii, 2) = Math.Round(VG_Alpha, 6)
                    Tbl(ii, 1) = "(1/" + MyI.UnitS + ")"
                    ii += 1
                    Tbl(ii, 0) = "n (VG)"
                    Tbl(ii, 2) = Math.Round(VG_n, 4)
                    Tbl(ii, 1) = "Pore size"
                    ii += 1
                    Tbl(ii, 0) = "m (VG)"
                    Tbl(ii, 2) = Math.Round(VG_m, 4)
                    Tbl(ii, 1) = "VG shape"

                ' The MVG case writes six rows, three VG and three MVG, matching the two += 3
                ' steps in the row counter.
                Case 4 'SWCC_ModifiedVanGenuchten
                    ii += 1
                    Tbl(ii, 0) = Mod_Math.GREEK_ALPHA + " (VG)"
                    Tbl(ii, 2) = Math.Round(VG_Alpha, 6)
                    Tbl(ii, 1) = "(1/" + MyI.UnitS + ")"
                    ii += 1
                    Tbl(ii, 0) = "n (VG)"
                    Tbl(ii, 2) = Math.Round(VG_n, 4)
                    Tbl(ii, 1) = "Pore size"
                    ii += 1
                    Tbl(ii, 0) = "m (VG)"
                    Tbl(ii, 2) = Math.Round(VG_m, 4)
                    Tbl(ii, 1) = "VG shape"
                    ii += 1
                    Tbl(ii, 0) = Mod_Math.GREEK_Lamda + " (MVG)"
                    Tbl(ii, 2) = Math.Round(MVG_Lambda, 6)
                    Tbl(ii, 1) = " "
                    ii += 1
                    Tbl(ii, 0) = "p0' (MVG)"
                    Tbl(ii, 2) = Math.Round(MVG_P0_Prime, 4)
                    Tbl(ii, 1) = " "
                    ii += 1
                    Tbl(ii, 0) = Mod_Math.GREEK_Sigma + ".e0' (MVG)"
                    Tbl(ii, 2) = Math.Round(MVG_Se0_Prime, 3)

                Case 1 'SWCC_FredlundXing
                    ii += 1
                    Tbl(ii, 0) = "a (FX air entry)"        'Mod.V3.FX      
                    Tbl(ii, 2) = Math.Round(FX_a, MyI.RoundF)
                    Tbl(ii, 1) = "(" + MyI.UnitS + ")"
                    ii += 1
                    Tbl(ii, 0) = "n (FX)"
                    Tbl(ii, 2) = Math.Round(FX_n, 4)
                    Tbl(ii, 1) = "FX slope parameter"
                    'Mod.V3.FX            
                    ii += 1
                    Tbl(ii, 0) = "m (FX)"
                    Tbl(ii, 2) = Math.Round(FX_m, 4)
                    Tbl(ii, 1) = "FX shape parameter"

                Case 3 'SWCC_BrooksCorey
                    ii += 1
                    Tbl(ii, 0) = Mod_Math.GREEK_PSI + "AEV (BC)"
                    Tbl(ii, 2) = Math.Round(BC_Psi_AEV, MyI.RoundF)
                    Tbl(ii, 1) = "(" + MyI.UnitS + ")"
                    ii += 1
                    Tbl(ii, 0) = Mod_Math.GREEK_Lamda + " (BC pore size)"
                    Tbl(ii, 2) = Math.Round(BC_Lambda, 4)
                    Tbl(ii, 1) = "Dist index"

                Case 2 'SWCC_SimplePower
                    ii += 1
                    Tbl(ii, 0) = Mod_Math.GREEK_PSI + "r (SP ref. suction)"
                    Tbl(ii, 2) = Math.Round(SP_PsiR, MyI.RoundF)
                    Tbl(ii, 1) = "(" + MyI.UnitS + ")"
                    ii += 1
                    Tbl(ii, 0) = Mod_Math.GREEK_Lamda + " (SP)"     'Mod.V3.FX
                    Tbl(ii, 2) = Math.Round(SP_Lambda, 4)
                    Tbl(ii, 1) = "SP power law exponent"

            End Select

            ii += 1
            Tbl(ii, 0) = "Perm Model"
            Tbl(ii, 2) = GetPermeabilityModelName(PermeabilityModel)
            Tbl(ii, 1) = "Relative"

            ' VG Permeability model specific parameters
            ii += 1
            Tbl(ii, 0) = "Tortuosity"
            Tbl(ii, 2) = Math.Round(PermTortuosity, 3)
            Tbl(ii, 1) = "-"

            ' Suction limits
            If MaxSuctionLimit > 0 Then
                ii += 1
                Tbl(ii, 0) = "Max Suction"
                Tbl(ii, 2) = Math.Round(MaxSuctionLimit, MyI.RoundF)
                Tbl(ii, 1) = "(" + MyI.UnitS + ")"
            End If

            ' NonLinear Phi
            If UseNonLinearPhiB Then
                ii += 1
                Tbl(ii, 0) = "Non-linear " + Mod_Math.GREEK_PHI + "b"
                Tbl(ii, 2) = "Yes"
                Tbl(ii, 1) = " "
            End If

            ' Comments (show if not empty)
            If Not String.IsNullOrEmpty(Comments) Then
                ii += 1
                Tbl(ii, 0) = "Comments"
                Tbl(ii, 1) = Comments
                Tbl(ii, 2) = "Additional notes"
            End If

            Return Tbl
        End Function
        ''' <summary>
        ''' Returns the highest row index, not the row count. The base 6 covers rows 0 to 6: header,
        ''' PhiB, SWCC model, Sres, Ss, permeability model and tortuosity. Example: Brooks-Corey
        ''' with a suction limit and no comments gives 6 + 2 + 1 = 9, an array of 10 rows.
        ''' </summary>
        Private Shared Function GetRowCountForUnsatTable(unsatParams As MOD_UnsaturatedParameters.UnsatParameters) As Integer
            ' Upper row index: Header + PhiB + SWCC Model + Sres + Ss + Perm Model + Tortuosity
            Dim rowCount As Integer = 6
            ' Model parameter rows
            Select Case unsatParams.SWCCModel
                Case 0
                    rowCount += 3 ' Alpha(1) + N(1) + M(1) 
                Case 4
                    rowCount += 3
                    rowCount += 3
                Case 1
                    rowCount += 3 ' a(1) + n(1) + m(1)
                Case 3
                    rowCount += 2 'BC psi, BC lambda
                Case 2
                    rowCount += 2
            End Select

            ' Suction limits (optional)
            If unsatParams.MaxSuctionLimit > 0 Then
                rowCount += 1 'Max Suction(1)
            End If

            ' NonLinearPhiB
            If unsatParams.UseNonLinearPhiB = True Then ' Only show if used
                rowCount += 1 'Use NonLinear Phi
            End If
            ' Comments (optional)
            If Not String.IsNullOrEmpty(unsatParams.Comments) Then
                rowCount += 1
            End If
            Return rowCount
        End Function
        ''' <summary>
        ''' Display name for an SWCC model number. Values outside the constants show as Unknown.
        ''' </summary>
        Private Shared Function GetSWCCModelName(modelType As Integer) As String
            Select Case modelType
                'Mod.V3.FX               
                Case SWCC_VanGenuchten : Return "Van Genuchten"
                Case SWCC_ModifiedVanGenuchten : Return "Mod. Van Genuchten"
                Case SWCC_FredlundXing : Return "Fredlund-Xing"
                Case SWCC_BrooksCorey : Return "Brooks-Corey"
                Case SWCC_SimplePower : Return "Simple Power Law"
                Case Else : Return "Unknown"
            End Select
        End Function
        ''' <summary>
        ''' Display name for a permeability model number. Fredlund-Xing is named here even though
        ''' the calculation for it uses the VG form.
        ''' </summary>
        Private Shared Function GetPermeabilityModelName(modelType As Integer) As String
            Select Case modelType
                Case PERM_VanGenuchten : Return "Van Genuchten"
                Case PERM_FredlundXing : Return "Fredlund-Xing"
                Case PERM_Simple : Return "Simple Cubic"
                Case Else : Return "Unknown"
            End Select
        End Function
        ''' <summary>
        ''' Maps QualityRating 0 to 3 to a label, and any other number to Unknown.
        ''' SetDefaultParameters sets the rating to 1, which maps to Fair.
        ''' </summary>
        Private Shared Function GetQualityRatingDescription(rating As Integer) As String
            Select Case rating
                Case 0 : Return "Poor"
                Case 1 : Return "Fair"
                Case 2 : Return "Good"
                Case 3 : Return "Excellent"
                Case Else : Return "Unknown"
            End Select
        End Function

    End Class

End Module
End Namespace
