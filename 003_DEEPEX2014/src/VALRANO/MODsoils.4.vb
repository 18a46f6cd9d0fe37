' Adjusts a soil's strength by shearing direction, builds plain-language strength descriptions,
' and copies stiffness and compression parameters between the soil and a tailings parameter
' object. SetAdjustedStrength either scales c, Su and the friction angle by an ellipse factor, or
' overwrites them from StrengthAnisotropyLayer entries whose angle window contains the direction.
' StrengthAnisotropyLayer holds that window and its strengths, and it reads and writes itself as
' XML, converts units, clones and tabulates a list for display. SetTailingParameters and
' GetFromTailingParameters map in opposite directions, keyed on FEMmodel, so a value set one way
' reads back the same the other way.
Imports DEEPEX2014.MODlayers

Namespace DEEPEX2014
Partial Module MODsoils
    Partial Public Class Soil



        ''' <summary>
        ''' Changes c, Su and FR on this instance in place. Repeated calls on the same object
        ''' therefore compound: two ellipse calls apply the factor twice. theta is in radians when
        ''' IsRAD is True, otherwise in degrees.
        ''' </summary>
        Public Sub SetAdjustedStrength(theta As Double, ByRef IsRAD As Boolean, MyDrainedState As Integer)
            Dim d1 As Double
            Select Case AnisotropyModel
                Case AnisotropyModels.Isotropic
                    'does nothing
                Case AnisotropyModels.EllipseFunct
                    d1 = GetAnisotropicFactorEllipse(AnisotropyRatio, theta, IsRAD, AnisotropyAngle)
                    'adjust c, FR, and Su
                    c *= d1
                    Su *= d1
                    ' Friction is scaled through its tangent, not its angle. For FR = 30 and d1 =
                    ' 0.8, tan 30 = 0.577 becomes 0.462, giving FR of about 24.8 degrees.
                    d1 = Math.Tan(RAD(FR)) * d1
                    FR = DEG(Math.Atan(d1))
                Case AnisotropyModels.Discrete
                    ' AppliesToAngle works in degrees, so a radian theta is converted first.
                    d1 = theta
                    If IsRAD Then d1 = DEG(theta)
                    ' The loop does not stop at a match, so when windows overlap the last matching
                    ' layer wins. If no layer matches, c, FR and Su stay unchanged.
                    For Each s In AnistropyLayers
                        If s.AppliesToAngle(d1) Then
                            'set the values here
                            If SoilType = 1 Then 'clay
                                'use undrained condition
                                Select Case MyDrainedState
                                    Case analysis_modes.drained
                                        'use c and FR
                                        c = s.c
                                        FR = s.FR
                                    Case analysis_modes.HybridDrainedUndrained
                                        If IsDrained Then
                                            c = s.c
                                            FR = s.FR
                                        End If
                                        If IsUndrained Then
                                            ' In the undrained branches c takes the soil's current
                                            ' Su rather than the layer's Su, and FR is left as it
                                            ' was.
                                            c = Su
                                        End If
                                    Case analysis_modes.undrained, analysis_modes.DisabledExceptChosen
                                        c = Su
                                End Select
                            Else
                                ' For soil types other than clay, the layer's c and FR are used
                                ' whatever the drained state.
                                c = s.c
                                FR = s.FR
                            End If
                        End If
                    Next
                Case Else
                    'does nothing
            End Select
        End Sub
        ''' <summary>
        ''' Returns on the first soil with the discrete model. An empty list gives False.
        ''' </summary>
        Public Shared Function SoilsHaveDiscreteAnisotropy(ByRef L As List(Of Soil)) As Boolean
            For Each s In L
                If s.AnisotropyModel = AnisotropyModels.Discrete Then
                    Return True
                End If
            Next
            Return False
        End Function
        ''' <summary>
        ''' SoilType codes: 0 sand, 1 clay, 2 silt, 3 gravel, 4 intermediate geomaterial, 5 rock.
        ''' Any other code starts from an empty string, and the known-soil and organics suffixes may
        ''' still be appended.
        ''' </summary>
        Public Function GeneralDescription(ByRef MyI As ProjectInformation) As String
            Dim str As String = ""
            Select Case SoilType
                Case 0 'sand
                    str = ReturnStrengthDescriptionFromFrictionAngle() + " sand"
                    If c > 0 Then str += " " + ReturnSandCohesionDesciption(MyI)
                Case 2 'silt
                    ' Passing 10 lowers every friction threshold by 10 degrees. A silt with FR =
                    ' 20 clears 16 but is below 22, so it reads "loose".
                    str = ReturnStrengthDescriptionFromFrictionAngle(10) + " silt"
                    If c > 0 Then str += " " + ReturnSandCohesionDesciption(MyI)
                Case 1 'clay
                    str = ReturnClayDesciptionFromSu(MyI) & " clay Su= " & Math.Round(Su, MyI.RoundF + 1) & " " & MyI.UnitC
                Case 3 'gravel
                    ' Passing -2 raises the thresholds to 28, 34, 36 and 40. A gravel with FR = 35
                    ' is therefore "dense".
                    str = ReturnStrengthDescriptionFromFrictionAngle(-2) + " gravel"
                Case 4 'intermediate geomaterial
                    str = ReturnStrengthDescriptionFromFrictionAngle() + " intermediate geomaterial"
                    If c > 0 Then str += " " + ReturnSandCohesionDesciption(MyI)
                Case 5 'rock
                    str = "rock"
                    If RockExactType > 0 Then str += " " + Description
            End Select
            If KnownSoilType > 0 Then
                str += " " + KnownSoil.ReturnDescription(KnownSoilType)
            End If
            ' The match is case-insensitive and on any substring, so a Description such as
            ' "Organic silt" adds " organics".
            If Description.ToLower.Contains("org") Then str += " organics"
            Return str
        End Function
        ''' <summary>
        ''' The second test is strict while the others are inclusive. With no shift, FR = 32 fails
        ''' "&lt; 32" and passes "&lt;= 34", giving "medium dense".
        ''' </summary>
        Public Function ReturnStrengthDescriptionFromFrictionAngle(Optional MinusFR As Double = 0) As String
            If FR <= 26 - MinusFR Then Return "very loose"
            If FR < 32 - MinusFR Then Return "loose"
            If FR <= 34 - MinusFR Then Return "medium dense"
            If FR <= 38 - MinusFR Then Return "dense"
            Return "very dense"
        End Function
        Public Function ReturnClayDesciptionFromSu(ByRef MyI As ProjectInformation) As String
            'descriptions from Table 1.2 6th ed GR-70 Cornforth Chapter 1: Introduction
            Dim BreakPoints(), Su_Convert As Double
            Dim UnitNames() As String, UnitConvertComponentID As Integer, I As Integer
            ' The breakpoints are in the English cohesion unit. The five breakpoints bound six
            ' names, the last being for Su at or above the top breakpoint.
            BreakPoints = New Double() {350, 500, 800, 1500, 2500}
            UnitNames = New String() {"very soft", "soft", "medium stiff", "stiff", "very stiff", "hard"}
            If MyI.UnitSystem > 1 Then 'not ENGLISH units, take imperial and convert to SI
                UnitConvertComponentID = 1
                ' For any unit system above 1, each breakpoint is scaled by the cohesion
                ' conversion factor, so Su is compared in its own unit.
                Su_Convert = DetermineUnitConvertorCohesion(UnitConvertComponentID, MyI.UnitSystem)
                For I = 0 To BreakPoints.GetUpperBound(0)
                    BreakPoints(I) *= Su_Convert
                Next
            End If

            For I = 0 To BreakPoints.GetUpperBound(0)
                ' The first breakpoint that Su is below picks the name. In English units, Su = 600
                ' is not below 350 or 500 but is below 800, giving "medium stiff".
                If Su < BreakPoints(I) Then Return UnitNames(I)
            Next

            Return UnitNames(UnitNames.GetUpperBound(0))

        End Function
        Public Function ReturnSandCohesionDesciption(ByRef MyI As ProjectInformation) As String
            'descriptions from Table 1.2 6th ed GR-70 Cornforth Chapter 1: Introduction
            Dim BreakPoints(), ConvertC As Double
            Dim UnitNames() As String, UnitConvertComponentID As Integer, I As Integer
            ' There are four breakpoints and four names. A c between 200 and 400 and a c of 400 or
            ' more both return "very cohesive".
            BreakPoints = New Double() {15, 100, 200, 400}
            UnitNames = New String() {"cohesionless", "slightly cohesive", "cohesive", "very cohesive"}
            If MyI.UnitSystem > 1 Then 'not ENGLISH units, take imperial and convert to SI
                UnitConvertComponentID = 1
                ConvertC = DetermineUnitConvertorCohesion(UnitConvertComponentID, MyI.UnitSystem)
                For I = 0 To BreakPoints.GetUpperBound(0)
                    BreakPoints(I) *= ConvertC
                Next
            End If

            For I = 0 To BreakPoints.GetUpperBound(0)
                ' In English units, c = 150 is below 200 but not 100, so it reads "cohesive".
                ' GeneralDescription calls this only when c > 0.
                If c < BreakPoints(I) Then Return UnitNames(I)
            Next

            Return UnitNames(UnitNames.GetUpperBound(0))

        End Function

        ''' <summary>
        ''' Hybrid mode defers to the soil's IsUndrained flag. Any mode not listed, including
        ''' DisabledExceptChosen, returns False.
        ''' </summary>
        Public Function IsUndrainedState(UndrainedAnalysis As Integer) As Boolean
            Select Case UndrainedAnalysis
                Case analysis_modes.drained
                    Return False
                Case analysis_modes.undrained
                    Return True
                Case analysis_modes.HybridDrainedUndrained
                    If IsUndrained Then Return True
            End Select
            Return False
        End Function
        Public Shared Sub SetTailingParametersAllSoils(ByRef L As List(Of Soil))
            For Each s In L
                ' Nothing entries in the list are skipped.
                If Not s Is Nothing Then s.SetTailingParameters()
            Next
        End Sub
        Public Sub SetTailingParameters()
            ' TailingValues is created on first use, so later steps and GetFromTailingParameters
            ' can rely on it. For a FEMmodel outside the three cases, creating it is the only
            ' effect.
            If Me.TailingValues Is Nothing Then
                Me.TailingValues = New MOD_TailingsSoilModels.TailingsParameters()
            End If
            Select Case FEMmodel
                Case GEOMATERIAL_MODELS.PM4Silt 'use FLAC3D PM4 Silt in place of Boundary surface plasticity PM4Sand_v3
                    Me.TailingValues.mcs = Math.Tan(RAD(FRcv))
                    Me.TailingValues.nu_bs = v
                    ' The shear modulus comes from elasticity, G = E / (2(1 + v)). E = 30000 with
                    ' v = 0.25 gives G1 = 12000 in the same unit as E.
                    Me.TailingValues.G1 = E / (2 * (1 + Me.TailingValues.nu_bs))
                    Me.TailingValues.Gexp = m
                    ' Dividing by ln 10 turns a base-10 compression index into a natural-log
                    ' slope, so Cc = 0.3 gives lambda of about 0.130. A non-positive Cc or Cr
                    ' leaves the previous lambda or kappa untouched.
                    If Cc > 0 Then Me.TailingValues.lambda = Cc / Math.Log(10)
                    If Cr > 0 Then Me.TailingValues.kappa = Cr / Math.Log(10)

                Case GEOMATERIAL_MODELS.PM4Sand
                    Me.TailingValues.mcs = Math.Tan(RAD(FRcv))
                    Me.TailingValues.nu_ns = v
                    Me.TailingValues.G1 = E / (2 * (1 + Me.TailingValues.nu_ns))
                    Me.TailingValues.Gexp = m
                    If Cc > 0 Then Me.TailingValues.lambda = Cc / Math.Log(10)
                    If Cr > 0 Then Me.TailingValues.kappa = Cr / Math.Log(10)

                Case GEOMATERIAL_MODELS.PM4Tailings
                    Me.TailingValues.mcs = Math.Tan(RAD(FRcv))
                    ' For PM4Tailings, Poisson ratios already set to a positive value are kept,
                    ' and only unset or non-positive ones take v. G1 then uses nu_ns, which may
                    ' differ from v.
                    If Me.TailingValues.nu_bs <= 0 Then Me.TailingValues.nu_bs = v
                    If Me.TailingValues.nu_ns <= 0 Then Me.TailingValues.nu_ns = v
                    Me.TailingValues.Gexp = m
                    Me.TailingValues.G1 = E / (2 * (1 + Me.TailingValues.nu_ns))
                    If Cc > 0 Then Me.TailingValues.lambda = Cc / Math.Log(10)
                    If Cr > 0 Then Me.TailingValues.kappa = Cr / Math.Log(10)
            End Select
        End Sub
        ''' <summary>
        ''' Reverses SetTailingParameters for the same three models, and dereferences TailingValues
        ''' without creating it. With G1 = 12000 and nu = 0.25, E = 12000 × 2 × 1.25 = 30000, so a
        ''' round trip returns the original E.
        ''' </summary>
        Public Sub GetFromTailingParameters()
            Select Case FEMmodel
                Case GEOMATERIAL_MODELS.PM4Silt 'use FLAC3D PM4 Silt in place of Boundary surface plasticity PM4Sand_v3
                    Me.FRcv = DEG(Math.Atan(Me.TailingValues.mcs))
                    Me.v = Me.TailingValues.nu_bs
                    Me.E = Me.TailingValues.G1 * (2 * (1 + Me.TailingValues.nu_bs))
                    Me.m = Me.TailingValues.Gexp
                    If Me.TailingValues.lambda > 0 Then Cc = Me.TailingValues.lambda * Math.Log(10)
                    If Me.TailingValues.kappa > 0 Then Cr = Me.TailingValues.kappa * Math.Log(10)

                Case GEOMATERIAL_MODELS.PM4Sand
                    Me.FRcv = DEG(Math.Atan(Me.TailingValues.mcs))
                    Me.v = Me.TailingValues.nu_ns
                    Me.E = Me.TailingValues.G1 * (2 * (1 + Me.TailingValues.nu_ns))
                    Me.m = Me.TailingValues.Gexp
                    If Me.TailingValues.lambda > 0 Then Cc = Me.TailingValues.lambda * Math.Log(10)
                    If Me.TailingValues.kappa > 0 Then Cr = Me.TailingValues.kappa * Math.Log(10)

                Case GEOMATERIAL_MODELS.PM4Tailings
                    Me.FRcv = DEG(Math.Atan(Me.TailingValues.mcs))
                    ' For PM4Tailings only nu_ns is read back into v, and nu_bs is not read.
                    Me.v = Me.TailingValues.nu_ns
                    Me.E = Me.TailingValues.G1 * (2 * (1 + Me.TailingValues.nu_ns))
                    Me.m = Me.TailingValues.Gexp
                    If Me.TailingValues.lambda > 0 Then Cc = Me.TailingValues.lambda * Math.Log(10)
                    If Me.TailingValues.kappa > 0 Then Cr = Me.TailingValues.kappa * Math.Log(10)
            End Select
        End Sub

    End Class
    ''' <summary>
    ''' One angular window, in degrees, with the c, FR and Su that apply to shearing directions
    ''' inside it.
    ''' </summary>
    Public Class StrengthAnisotropyLayer
        Public AngleMin As Double
        Public AngleMax As Double
        Public AppliesToPlus180 As Boolean = True 'if true, for angle A, it applies to A+180 as well
        Public Su As Double
        Public c As Double
        Public FR As Double
        Public Sub New()
        End Sub
        Public Sub New(minAngle As Double, maxAngle As Double, undrainedStrength As Double, cohesion As Double, friction As Double)
            AngleMin = minAngle
            AngleMax = maxAngle
            Su = undrainedStrength
            c = cohesion
            FR = friction
        End Sub
        ''' <summary>
        ''' Child IDs are the zero-based list positions. Each child uses the default element name,
        ''' which is the name REadXMLlist looks for.
        ''' </summary>
        Public Shared Sub WriteXMLlist(ByRef w As Xml.XmlWriter, ByRef GENNAME As String, ByRef S As List(Of StrengthAnisotropyLayer))
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", "List")
            Dim cnt As Integer = -1
            For Each s0 In S
                cnt += 1
                s0.WriteToXML(w, cnt)
            Next
            w.WriteEndElement()
        End Sub
        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef ID As String, Optional GENNAME As String = "StrengthAnisotropyLayer")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("AngleMin", AngleMin)
            w.WriteElementString("AngleMax", AngleMax)
            w.WriteElementString("c", c)
            w.WriteElementString("FR", FR)
            w.WriteElementString("Su", Su)
            w.WriteElementString("AppliesToPlus180", AppliesToPlus180)
            w.WriteEndElement()

        End Sub
        ''' <summary>
        ''' S is replaced by a new list, so the caller's reference points to fresh objects in
        ''' document order. Child nodes with any other name are ignored.
        ''' </summary>
        Public Shared Sub REadXMLlist(ByRef w As Xml.XmlNodeList, ByRef S As List(Of StrengthAnisotropyLayer))
            S = New List(Of StrengthAnisotropyLayer)
            For Each n As Xml.XmlNode In w
                Select Case n.LocalName
                    Case "StrengthAnisotropyLayer"
                        Dim a As New StrengthAnisotropyLayer
                        a.ReadXML(n.ChildNodes)
                        S.Add(a)
                End Select
            Next
        End Sub
        ''' <summary>
        ''' InnerText is converted implicitly to Double or Boolean. Elements that are absent keep
        ''' their defaults: 0 for the numbers and True for AppliesToPlus180.
        ''' </summary>
        Public Sub ReadXML(ByRef x As Xml.XmlNodeList)
            For Each n As Xml.XmlNode In x
                Select Case n.LocalName
                    Case "AngleMin" : AngleMin = n.InnerText
                    Case "AngleMax" : AngleMax = n.InnerText
                    Case "c" : c = n.InnerText
                    Case "FR" : FR = n.InnerText
                    Case "Su" : Su = n.InnerText
                    Case "AppliesToPlus180" : AppliesToPlus180 = n.InnerText
                End Select
            Next
        End Sub
        Function Clone() As StrengthAnisotropyLayer
            ' A shallow copy is enough here because every field is a value type.
            Return Me.MemberwiseClone
        End Function
        Shared Function CloneList(ByRef L As List(Of StrengthAnisotropyLayer)) As List(Of StrengthAnisotropyLayer)
            ' A Nothing list gives Nothing, not an empty list.
            If L Is Nothing Then Return Nothing
            Dim LL As New List(Of StrengthAnisotropyLayer)
            For Each l1 In L
                LL.Add(l1.Clone)
            Next
            Return LL
        End Function
        Public Function AppliesToAngle(theta As Double) As Boolean
            ' Normalize theta to the interval [0, 360)
            Dim NormalizedTheta As Double
            ' Mod keeps the sign of theta, so -30 gives -30, and the next step lifts it to 330.
            NormalizedTheta = theta Mod 360
            If NormalizedTheta < 0 Then
                NormalizedTheta += 360
            End If

            ' Check if the normalized theta falls within the specified range
            If NormalizedTheta >= AngleMin AndAlso NormalizedTheta <= AngleMax Then
                Return True
            End If

            ' Check the anti-phase (+180 degrees)
            If AppliesToPlus180 Then
                Dim AntiPhaseTheta As Double
                ' With a window of 120 to 160 and theta = 310, the direct test fails. The
                ' anti-phase angle is (310 + 180) Mod 360 = 130, which lies inside, so the result
                ' is True.
                AntiPhaseTheta = (NormalizedTheta + 180) Mod 360
                If AntiPhaseTheta >= AngleMin AndAlso AntiPhaseTheta <= AngleMax Then
                    Return True
                End If
            End If

            Return False
        End Function
        Public Sub ModifyUnits(ByRef u As UnitConversion, ByRef DoRound As Boolean)

            'CONVERT UNITS FOR THESE
            c *= u.c
            Su *= u.c

            'ROUND THE RESULT IF DESIRED
            If DoRound Then
                ' u.rc gives the number of decimal places used for the cohesion unit.
                c = Math.Round(c, u.rc)
                Su = Math.Round(Su, u.rc)
            End If


        End Sub
        Public Shared Function GenerateAnisotropyTable(ByRef L As List(Of StrengthAnisotropyLayer), ByRef SOIL_TYPE As Integer, ByRef MyI As ProjectInformation) As String(,)
            Dim I As Integer = 4
            If SOIL_TYPE = SOIL_TYPE_CLAY Then I = 5
            ' Rows are parameters and columns are layers. Column 0 holds the headers and layer k
            ' fills column k. Clay adds a sixth row for Su.
            Dim T(I, L.Count + 1) As String
            Dim J As Integer = 0
            T(0, J) = GREEK_ALPHA + ".min (deg)"
            T(1, J) = GREEK_ALPHA + ".max (deg)"
            T(2, J) = "+180deg"
            T(3, J) = "c (" + MyI.UnitC + ")"
            T(4, J) = GREEK_PHI + " (deg)"
            If SOIL_TYPE = SOIL_TYPE_CLAY Then
                T(5, J) = "Su (" + MyI.UnitC + ")"
            End If
            For Each l1 In L

                J += 1
                ' Rounded numbers are stored into the String array by implicit conversion. Angles
                ' and FR keep 3 decimals, while c and Su use the project's RoundF.
                T(0, J) = Math.Round(l1.AngleMin, 3)
                T(1, J) = Math.Round(l1.AngleMax, 3)
                T(3, J) = Math.Round(l1.c, MyI.RoundF)
                T(4, J) = Math.Round(l1.FR, 3)
                If SOIL_TYPE = SOIL_TYPE_CLAY Then
                    T(5, J) = Math.Round(l1.Su, MyI.RoundF)
                End If

            Next
            Return T
        End Function


    End Class
End Module
End Namespace
