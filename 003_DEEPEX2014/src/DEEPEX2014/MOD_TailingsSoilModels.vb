Namespace DEEPEX2014
Public Module MOD_TailingsSoilModels
    ''' <summary>
    ''' Comprehensive tailings-specific soil modeling parameters
    ''' Based on critical state soil mechanics for mine tailings materials
    ''' Supports both Copper and Gold tailings with validated parameter sets
    ''' </summary>
    Public Class TailingsParameters
        ' =====================================================================
        ' CRITICAL STATE SOIL MECHANICS (CSSM) PARAMETERS
        ' =====================================================================

        ' === CRITICAL STATE LINE PARAMETERS ===
        Public mcs As Double                    ' Critical state friction coefficient (typical: 1.0-2.0)
        Public lambda As Double                 ' Compressibility coefficient
        Public Gamma As Double                  ' Intercept of CSL at unit effective stress

        ' === VOID RATIO EVOLUTION PARAMETERS (BOUNDING SURFACE MODEL) ===
        Public R As Double                      ' Plastic potential tuning parameter
        Public N As Double                      ' Stress ratio normalizing parameter
        Public kappa As Double                  ' Elastic compressibility coefficient
        Public nu_bs As Double                  ' Poisson's ratio (Bounding Surface model)
        Public kd As Double                     ' Transitioning from contractive to dilative materials

        ' === NON-SATURATED DROUCHT-LOADHOLT PLASTICITY MODEL PARAMETERS ===
        Public N_ns As Double                   ' Non-saturated stress ratio normalizing parameter
        Public chi As Double                    ' Shape factor for Drucker-Loadhoit function
        Public Ha As Double                     ' Transition suction for degree of saturation
        Public Hb As Double                     ' Transition suction for degree of saturation

        ' === ELASTIC BULK MODULUS PARAMETERS ===
        Public G1 As Double                     ' Elastic bulk modulus at atmospheric pressure
        Public Gexp As Double                   ' Elastic modulus exponent parameter
        Public nu_ns As Double                  ' Poisson's ratio (Non-saturated model)

        ' =====================================================================
        ' STATE VARIABLES (CALCULATED/EVOLVING)
        ' =====================================================================
        Public StateParameter_Reference As Double = 0.0   ' Reference state parameter [-]


        ''' <summary>
        ''' The value is set by the preset loaders. It is saved and cloned but not validated.
        ''' </summary>
        Public MaterialID As Integer            ' Material identification (1=Generic, 2=Copper, 3=Gold)

        ''' <summary>
        ''' Default constructor with typical tailings parameters
        ''' Values represent generic fine-grained tailings properties
        ''' </summary>
        Public Sub New()
            ' The defaults are always loaded in SI (kPa). Use InitializeForMaterial to get user
            ' units.
            InitializeDefaults()
        End Sub

        ''' <summary>
        ''' Constructor with specific tailings material type
        ''' </summary>
        ''' <param name="materialType">Type of tailings (Copper, Gold, etc.)</param>
        Public Sub New(materialType As TailingsMaterialType)
            ' No UnitSystem is passed, so a constructed preset is always in SI (kPa).
            InitializeForMaterial(materialType)
        End Sub

#Region " Initialization "
        ''' <summary>
        ''' Default parameterization based on generic fine-grained tailings
        ''' </summary>
        Public Sub InitializeDefaults(Optional UnitSystem As Integer = 2) ' 2 = SI units (kPa)
            ' Critical State Line Parameters
            mcs = 1.4                   ' Critical state friction coefficient
            lambda = 0.05              ' Compressibility coefficient  
            Gamma = 1.8                ' CSL intercept at unit effective stress

            ' Void Ratio Evolution Parameters
            R = 12.0                     ' Plastic potential tuning parameter
            N = 2.0                      ' Stress ratio normalizing parameter
            kappa = 0.01                ' Elastic compressibility coefficient
            nu_bs = 0.3                   ' Poisson's ratio (Bounding Surface)
            kd = 0.0                     ' Contractive to dilative transitioning
            MaterialID = 1                  ' Generic material type

            ' Unsaturated Drucker-Loadhoit Parameters
            N_ns = 0.1                   ' Non-saturated stress ratio normalizing parameter
            chi = 5.0                    ' Shape factor for Drucker-Loadhoit function
            Ha = 60.0                    ' Transition suction for degree of saturation
            Hb = 400.0                   ' Transition suction for degree of saturation

            ' Elastic Bulk Modulus Parameters
            G1 = 10000.0                 ' Elastic bulk modulus at atmospheric pressure
            Gexp = 0.8                   ' Elastic modulus exponent parameter
            nu_ns = 0.2                  ' Poisson's ratio (Non-Saturated)

        End Sub

        ''' <summary>
        ''' Clone current parameters to a new instance
        ''' </summary>
        ''' <returns>New TailingsParameters instance with synchronized parameters</returns>
        Public Function Clone() As TailingsParameters
            ' The default constructor fills in defaults, and every field is then overwritten. A
            ' new field must be added here, in WriteToXML and in ReadFromXML, or it reverts to its
            ' default.
            Dim newParams As New TailingsParameters()
            newParams.mcs = Me.mcs
            newParams.lambda = Me.lambda
            newParams.Gamma = Me.Gamma
            newParams.R = Me.R
            newParams.N = Me.N
            newParams.kappa = Me.kappa
            newParams.nu_bs = Me.nu_bs
            newParams.kd = Me.kd
            newParams.MaterialID = Me.MaterialID
            newParams.N_ns = Me.N_ns
            newParams.chi = Me.chi
            newParams.Ha = Me.Ha
            newParams.Hb = Me.Hb
            newParams.G1 = Me.G1
            newParams.Gexp = Me.Gexp
            newParams.nu_ns = Me.nu_ns
            ' The reference state parameter is copied as well, so a clone keeps the source's state
            ' and not just its material constants.
            newParams.StateParameter_Reference = Me.StateParameter_Reference
            Return newParams
        End Function

        ''' <summary>
        ''' Write tailings parameters to XML file
        ''' </summary>
        ''' <param name="w">XmlWriter object</param>
        Public Sub WriteToXML(ByRef w As Xml.XmlWriter)
            w.WriteStartElement("TailingsParameters")
            ' Values are written with the current culture's number format. ReadFromXML parses with
            ' the current culture, so saving and loading must use the same culture. Element names
            ' here must match the Case labels in ReadFromXML.
            w.WriteElementString("mcs", mcs.ToString)
            w.WriteElementString("lambda", lambda.ToString)
            w.WriteElementString("Gamma", Gamma.ToString)
            w.WriteElementString("R", R.ToString)
            w.WriteElementString("N", N.ToString)
            w.WriteElementString("kappa", kappa.ToString)
            w.WriteElementString("nu_bs", nu_bs.ToString)
            w.WriteElementString("kd", kd.ToString)
            w.WriteElementString("MaterialID", MaterialID.ToString)
            w.WriteElementString("N_ns", N_ns.ToString)
            w.WriteElementString("chi", chi.ToString)
            w.WriteElementString("Ha", Ha.ToString)
            w.WriteElementString("Hb", Hb.ToString)
            w.WriteElementString("G1", G1.ToString)
            w.WriteElementString("Gexp", Gexp.ToString)
            w.WriteElementString("nu_ns", nu_ns.ToString)
            w.WriteElementString("StateParameter_Reference", StateParameter_Reference.ToString)
            w.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Read tailings parameters from XML file
        ''' </summary>
        ''' <param name="wn">XmlNodeList containing parameter nodes</param>
        Public Sub ReadFromXML(ByRef wn As Xml.XmlNodeList)
            ' Elements that are missing keep their current values, and unknown elements are
            ' ignored. If a name repeats, the last one wins. wn is the child list of the element
            ' that WriteToXML writes.
            For Each c As Xml.XmlNode In wn
                Select Case c.LocalName
                    Case "mcs"
                        ' Assigning InnerText to a Double parses it with the current culture.
                        ' Empty or non-numeric text throws an InvalidCastException and leaves the
                        ' fields read so far already changed.
                        mcs = c.InnerText
                    Case "lambda"
                        lambda = c.InnerText
                    Case "Gamma"
                        Gamma = c.InnerText
                    Case "R"
                        R = c.InnerText
                    Case "N"
                        N = c.InnerText
                    Case "kappa"
                        kappa = c.InnerText
                    Case "nu_bs"
                        nu_bs = c.InnerText
                    Case "kd"
                        kd = c.InnerText
                    Case "MaterialID"
                        MaterialID = c.InnerText
                    Case "N_ns"
                        N_ns = c.InnerText
                    Case "chi"
                        chi = c.InnerText
                    Case "Ha"
                        Ha = c.InnerText
                    Case "Hb"
                        Hb = c.InnerText
                    Case "G1"
                        G1 = c.InnerText
                    Case "Gexp"
                        Gexp = c.InnerText
                    Case "nu_ns"
                        nu_ns = c.InnerText
                    Case "StateParameter_Reference"
                        StateParameter_Reference = c.InnerText
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Initialize parameters for specific tailings material type
        ''' Based on Wang & Russell (2023) validated parameter sets
        ''' </summary>
        ''' <param name="matType">Material type to load</param>
        Public Sub InitializeForMaterial(matType As TailingsMaterialType, Optional UnitSystem As Integer = 2)

            Select Case matType
                Case TailingsMaterialType.CopperTailings
                    LoadCopperTailingsParameters()
                Case TailingsMaterialType.GoldTailings
                    LoadGoldTailingsParameters()
                Case Else
                    ' Custom (0) and any other value fall back to the generic defaults. Those are
                    ' loaded in SI, and the block below converts them like the presets.
                    InitializeDefaults()
            End Select

            ' Convert elastic bulk modulus to desired units
            If UnitSystem <> 2 Then ' Convert from SI (kPa) to User Units
                ' Only G1 is scaled here. Every other parameter, including the suctions Ha and Hb,
                ' stays as the preset set it. The conversion runs once after the Select, so it
                ' applies to every branch, including the defaults.
                G1 *= DetermineUnitConvertorStress(2, UnitSystem)
                ' Math.Round accepts only 0 to 15 digits, so RoundF must stay in that range.
                G1 = Math.Round(G1, Project3D.GeneralInfo.RoundF)
            End If

        End Sub

        ''' <summary>
        ''' Load validated Copper tailings parameters (Wang & Russell, 2023)
        ''' </summary>
        Private Sub LoadCopperTailingsParameters(Optional UnitSystem As Integer = 2)
            ' Copper tailings specific parameters - Source: Wang & Russell (2023)
            ' Critical state parameters
            mcs = 1.43      ' Critical state friction coefficient
            lambda = 0.062  ' Compressibility coefficient
            Gamma = 1.931   ' CSL intercept at unit effective stress

            ' Void ratio evolution parameters
            R = 11.0         ' Plastic potential tuning parameter
            N = 1.6         ' Stress ratio normalizing parameter
            kappa = 0.0155  ' Elastic compressibility coefficient
            nu_bs = 0.3       ' Poisson's ratio (Bounding Surface)
            kd = -0.5       ' Weak dilative materials
            MaterialID = 2     ' Copper tailings identifier

            ' Unsaturated Drucker-Loadhoit Parameters (Copper-specific)
            N_ns = 0.0    ' Non-saturated stress ratio normalizing parameter
            chi = 5.0     ' Shape factor for Drucker-Loadhoit function
            Ha = 67.0     ' Transition suction for degree of saturation
            Hb = 355.0    ' Transition suction for degree of saturation

            ' Elastic Bulk Modulus Parameters
            G1 = 3000.0
            Gexp = 0.8
            nu_ns = 0.11
        End Sub

        ''' <summary>
        ''' Load validated Gold tailings parameters (Wang & Russell, 2023)
        ''' </summary>
        Private Sub LoadGoldTailingsParameters(Optional UnitSystem As Integer = 2)
            ' Gold tailings specific parameters - Source: Wang & Russell (2023)

            ' Critical state parameters
            mcs = 1.4       ' Critical state friction coefficient
            lambda = 0.036  ' Compressibility coefficient
            Gamma = 1.781   ' CSL intercept at unit effective stress

            ' Void ratio evolution parameters
            R = 14.0          ' Plastic potential tuning parameter
            N = 2.4         ' Stress ratio normalizing parameter
            kappa = 0.009   ' Elastic compressibility coefficient
            nu_bs = 0.3       ' Poisson's ratio (Bounding Surface)
            kd = 4.0        ' Strong dilative behaviour
            MaterialID = 3     ' Gold tailings identifier

            ' Unsaturated Drucker-Loadhoit Parameters (Gold-specific)
            N_ns = 0.21   ' Non-saturated stress ratio normalizing parameter
            chi = 5.0     ' Shape factor for Drucker-Loadhoit function
            Ha = 60.0     ' Transition suction for degree of saturation
            Hb = 420.0    ' Transition suction for degree of saturation

            ' Elastic Bulk Modulus Parameters
            G1 = 12000.0
            Gexp = 1.0
            nu_ns = 0.2
        End Sub

        ''' <summary>
        ''' Validate parameter consistency and physical reasonableness
        ''' </summary>
        ''' <returns>True if parameters are valid, False otherwise</returns>
        Public Function ValidateParameters() As Boolean
            Try
                ' Check critical state parameters
                If mcs <= 0 OrElse lambda <= 0 Then Return False
                If R <= 0 OrElse N <= 0 OrElse kappa <= 0 Then Return False
                ' The upper bound 0.5 is excluded because at that Poisson's ratio the material is
                ' incompressible and bulk modulus from shear modulus (1 - 2ν in the denominator)
                ' diverges.
                If nu_bs < 0 OrElse nu_bs >= 0.5 Then Return False ' Poisson ratio bounds

                ' Check non-saturated parameters
                If chi <= 0 OrElse Ha <= 0 OrElse Hb <= 0 Then Return False

                ' Check elastic parameters
                If G1 <= 0 OrElse Gexp <= 0 Then Return False
                If nu_ns < 0 OrElse nu_ns >= 0.5 Then Return False

                Return True
            Catch
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Get critical state line parameters as tuple
        ''' </summary>
        ''' <returns>Tuple containing (mcs, lambda, Gamma)</returns>
        Public Function GetCSLParameters() As (mcs As Double, lambda As Double, Gamma As Double)
            ' The tuple holds copies of the three values, so changing it does not change this
            ' instance.
            Return (mcs, lambda, Gamma)
        End Function

        ''' <summary>
        ''' Calculate state parameter: ψ = e - e_cs
        ''' where e_cs is the void ratio on critical state line
        ''' </summary>
        ''' <param name="voidRatio">Current void ratio</param>
        ''' <param name="effectiveStress">Current effective stress</param>
        ''' <returns>State parameter (negative = dense, positive = loose)</returns>
        Public Function CalculateStateParameter(voidRatio As Double, effectiveStress As Double) As Double
            ' Void ratio on critical state line: e_cs = Γ - 1 - λ*ln(p')
            Dim eCriticalState As Double = Gamma - 1 - lambda * Math.Log(effectiveStress)
            ' With e = 0.65 the defaults give ψ = 0.080, which is loose. A stress of zero returns
            ' negative infinity, and a negative stress returns NaN.
            Return voidRatio - eCriticalState
        End Function

        ''' <summary>
        ''' Import parameters from MATLAB characterization file
        ''' Compatible with existing MATLAB workflow
        ''' </summary>
        ''' <param name="matFilePath">Path to MATLAB .mat file</param>
        ''' <returns>Initialized parameters</returns>
        Public Shared Function ImportFromMATLAB(matFilePath As String) As TailingsParameters
            ' Placeholder for integration with existing MATLAB workflow
            Throw New NotImplementedException("MATLAB import functionality to be implemented")
        End Function

        ''' <summary>
        ''' Export parameters to MATLAB format
        ''' </summary>
        ''' <param name="matFilePath">Target MATLAB file path</param>
        ''' <param name="parameterName">Parameter name in MATLAB workspace</param>
        Public Sub ExportToMATLAB(matFilePath As String, parameterName As String)
            ' Placeholder for integration with existing MATLAB workflow
            Throw New NotImplementedException("MATLAB export functionality to be implemented")
        End Sub

        ''' <summary>
        ''' Get parameter summary as formatted string for display/logging
        ''' </summary>
        ''' <returns>Formatted parameter string</returns>
        Public Function ToParameterString() As String
            ' nu_bs, G1, Gexp, nu_ns and MaterialID are left out of the summary, and the numbers
            ' follow the current culture.
            Return $"CS: mcs={mcs:F3} λ={lambda:F4} Γ={Gamma:F3} | BS: R={R:F1} N={N:F1} κ={kappa:F4} kd={kd:F2} | NS: Nns={N_ns:F2} χ={chi:F1} Ha={Ha:F1} Hb={Hb:F1}"
        End Function
#End Region

#Region " Tailings Material Enumerations "
        ''' <summary>
        ''' Enumeration of available tailings material types
        ''' Based on published research with validated parameter sets
        ''' </summary>
        Public Enum TailingsMaterialType
            ''' <summary>
            ''' These enum values do not match MaterialID (1 = Generic, 2 = Copper, 3 = Gold), so
            ''' never store one in the other.
            ''' </summary>
            CopperTailings = 1  ' Wang & Russell (2023)
            GoldTailings = 2    ' Wang & Russell (2023)
            Custom = 0
        End Enum
#End Region

    End Class

    ''' <summary>
    ''' Tailings material parameter database
    ''' Based on published research and validated parameter sets
    ''' </summary>
    Public Class TailingsMaterialDatabase
        Private Shared _materials As Dictionary(Of String, TailingsParameters) = New Dictionary(Of String, TailingsParameters)()

        ''' <summary>
        ''' Static constructor to initialize material database
        ''' </summary>
        Shared Sub New()
            ' This runs once, before the first use of any shared member, so the two built-in
            ' entries always exist first.
            InitializeDatabase()
        End Sub

        ''' <summary>
        ''' Initialize database with validated tailings parameters
        ''' </summary>
        Private Shared Sub InitializeDatabase()
            ' Clearing first means a repeated call rebuilds the list instead of throwing on
            ' duplicate keys from Add.
            _materials.Clear()

            ' Add Copper tailings (Wang & Russell, 2023)
            _materials.Add("Copper_WangRussell2023", New TailingsParameters(TailingsParameters.TailingsMaterialType.CopperTailings))

            ' Add Gold tailings (Wang & Russell, 2023)
            _materials.Add("Gold_WangRussell2023", New TailingsParameters(TailingsParameters.TailingsMaterialType.GoldTailings))
        End Sub

        ''' <summary>
        ''' Get tailings parameters by material name
        ''' </summary>
        ''' <param name="materialName">Name of the material</param>
        ''' <returns>TailingsParameters instance or default if not found</returns>
        Public Shared Function GetMaterial(materialName As String) As TailingsParameters
            If _materials.ContainsKey(materialName) Then
                ' This returns the stored instance, not a copy. Changing it alters the catalogue
                ' entry for every later caller, so use Clone before editing.
                Return _materials(materialName)
            Else
                ' Return default parameters if material not found
                Return New TailingsParameters()
            End If
        End Function

        ''' <summary>
        ''' Get all available material names
        ''' </summary>
        ''' <returns>List of available material names</returns>
        Public Shared Function GetAvailableMaterials() As List(Of String)
            ' This returns a snapshot of the names. Later additions do not appear in a list that
            ' was already returned.
            Return New List(Of String)(_materials.Keys)
        End Function

        ''' <summary>
        ''' Add custom material to database
        ''' </summary>
        ''' <param name="name">Material name</param>
        ''' <param name="parameters">TailingsParameters instance</param>
        Public Shared Sub AddCustomMaterial(name As String, parameters As TailingsParameters)
            ' Only parameter sets that pass ValidateParameters enter the catalogue. An invalid set
            ' throws and leaves any existing entry under that name unchanged.
            If parameters.ValidateParameters() Then
                ' An existing name, including a built-in entry, is overwritten. The caller's
                ' instance is stored by reference, not copied.
                _materials(name) = parameters
            Else
                Throw New ArgumentException("Invalid parameters for material: " & name)
            End If


        End Sub
    End Class

    ''' <summary>
    ''' State variables for tailings soil models
    ''' </summary>
    Public Structure StateVariables
        ''' <summary>
        ''' As a Structure this is copied on assignment. Updating a copy does not change the
        ''' original.
        ''' </summary>
        Public StateParameter As Double        ' ψ = e - e_CSL(p')
        Public VoidRatio As Double            ' Current void ratio
        Public EffectiveStress As Double      ' Current effective stress
        Public PreconsolidationPressure As Double ' Maximum effective stress experienced
        Public HardeningParameter As Double   ' Accumulated plastic strain or similar
    End Structure
End Module

End Namespace
