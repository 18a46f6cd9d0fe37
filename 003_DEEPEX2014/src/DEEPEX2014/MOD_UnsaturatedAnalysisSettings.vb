' Holds the settings for one unsaturated-zone analysis: integer mode codes, surface saturation,
' depth, suction cutoff, seasonal and climate figures, and a user line of elevation/saturation
' points. The constructor first fills every field and creates both lists, then calls SetDefaults,
' which overwrites most values according to a unit code. ModifyUnits rescales the dimensional
' fields, Clone copies all values into an independent instance, and WriteToXML/ReadFromXML persist
' them as one element with a child per field. Reading ends with ValidateSettings, so the stored
' IsValid and error list are recomputed from the loaded values. UnsaturatedResults adds a list
' lookup keyed on MyN.
Imports DEEPEX2014.ModMain
Imports System.Xml

Namespace DEEPEX2014
Public Module MOD_UnsaturatedAnalysisSettings

    ''' <summary>
    ''' All state is in public fields with no guards, so the mode fields can hold any integer; the
    ''' description methods below fall back for codes they do not know.
    ''' </summary>
    Public Class UnsaturatedAnalysisSettings

        ' Analysis mode constants
        Public Const ANALYSIS_MODE_IGNORED As Integer = 0
        Public Const ANALYSIS_MODE_SWCC_HEIGHT As Integer = 1      ' SWCC-based height extrapolation  
        Public Const ANALYSIS_MODE_USER_DEFINED As Integer = 2     ' User-defined unsaturated line

        ' Surface infiltration mode constants
        Public Const SURFACE_INFILTRATION_RESIDUAL As Integer = 0
        ''' <summary>
        ''' ReturnDecriptionLine handles codes 0 to 2 only, while GetSurfaceInfiltrationDescription
        ''' also names code 3.
        ''' </summary>
        Public Const SURFACE_INFILTRATION_USER_DEFINED As Integer = 1
        Public Const SURFACE_INFILTRATION_CLIMATE_BASED As Integer = 2
        Public Const SURFACE_INFILTRATION_MEASURED_DATA As Integer = 3

        ' Core analysis configuration
        Public AnalysisMode As Integer
        Public SurfaceInfiltrationMode As Integer
        Public SurfaceSaturation As Double           ' Sr value at surface (0.0-1.0)
        Public InfiltrationDepth As Double          ' Depth to search for infiltration effects (m)
        ''' <summary>
        ''' ValidateSettings checks the point count and each Y only when AnalysisMode is
        ''' ANALYSIS_MODE_USER_DEFINED; point order is never checked.
        ''' </summary>
        Public UserDefinedUnsatLine As List(Of PointF) ' Custom saturation line (Elevation, Saturation)
        Public MaxSuctionCutoff As Double           ' Maximum suction value to analyze (kPa)

        ' Temporal effects for future climate integration
        Public UseSeasonalVariation As Boolean
        ''' <summary>
        ''' Stored as a fraction, so 0.1 means ±10%; ValidateSettings limits it to 0.0–0.5 only
        ''' while UseSeasonalVariation is True.
        ''' </summary>
        Public SeasonalAmplitude As Double          ' ±% variation in surface saturation
        Public SeasonalPhase As Double              ' Day of year for peak saturation

        ' Climate data for future implementation
        Public AnnualPrecipitation As Double        ' mm/year
        Public EvapotranspirationRate As Double     ' mm/year
        Public DrySeason_SurfaceSat As Double      ' Sr during dry season
        Public WetSeason_SurfaceSat As Double      ' Sr during wet season

        ' Analysis results and validation
        Public AnalysisDescription As String
        Public DataSource As String                 ' For climate data imports
        Public LastModified As DateTime
        Public IsValid As Boolean
        ''' <summary>
        ''' Cleared and rebuilt by every ValidateSettings call, so messages from an earlier call
        ''' never linger.
        ''' </summary>
        Public ValidationErrors As List(Of String)

        ''' <summary>
        ''' Both lists must exist before SetDefaults runs, because it calls Clear on them.
        ''' SetDefaults then replaces most values set here: with the default MyU = 2,
        ''' MaxSuctionCutoff ends at 100 rather than 200, AnnualPrecipitation at 100 rather than
        ''' 1000, and SurfaceInfiltrationMode at residual.
        ''' </summary>
        Public Sub New(Optional ByVal MyU As Integer = 2)
            AnalysisMode = ANALYSIS_MODE_IGNORED
            SurfaceInfiltrationMode = SURFACE_INFILTRATION_USER_DEFINED
            SurfaceSaturation = 0.4
            InfiltrationDepth = 1.0
            UserDefinedUnsatLine = New List(Of PointF)
            MaxSuctionCutoff = 200.0

            UseSeasonalVariation = False
            SeasonalAmplitude = 0.1  ' ±10% variation
            SeasonalPhase = 0.0

            AnnualPrecipitation = 1000.0
            EvapotranspirationRate = 500.0
            DrySeason_SurfaceSat = 0.2
            WetSeason_SurfaceSat = 0.7

            AnalysisDescription = ""
            DataSource = "User Input"
            LastModified = DateTime.Now
            IsValid = True
            ValidationErrors = New List(Of String)()

            ' Must stay last so the unit-dependent defaults win over the assignments above.
            Me.SetDefaults(MyU)

        End Sub

        ''' <summary>
        ''' Builds a short "mode, infiltration" label; for example AnalysisMode 1 with
        ''' SurfaceInfiltrationMode 2 gives "SWCC, Climate". Mode 0 returns "Ignored" at once, with
        ''' no infiltration part.
        ''' </summary>
        Public Function ReturnDecriptionLine() As String
            Dim myS As String = ""

            Select Case Me.AnalysisMode
                Case 0
                    Return "Ignored"
                Case 1
                    myS = "SWCC"
                Case 2
                    myS = "User SWCC"
            End Select
            ' The separator is always added here, so a code with no matching Case above or below
            ' contributes only the ", ".
            myS = myS & ", "

            Select Case Me.SurfaceInfiltrationMode
                Case 0
                    myS = myS & "Sr"
                Case 1
                    myS = myS & "Infiltration"
                Case 2
                    myS = myS & "Climate"
            End Select
            Return myS
        End Function

        ''' <summary>
        ''' Resets every setting except the two lists' contents, which are cleared instead. MyU = 2
        ''' keeps the base values, MyU = 1 substitutes fixed figures for the cutoff and climate
        ''' values, and any MyU above 2 scales only MaxSuctionCutoff. MyU of 0 or below gets the
        ''' base values unchanged. MyU is passed ByRef but never changed.
        ''' </summary>
        Public Sub SetDefaults(ByRef MyU As Integer)
            ' Core analysis configuration
            AnalysisMode = ANALYSIS_MODE_IGNORED
            SurfaceInfiltrationMode = SURFACE_INFILTRATION_RESIDUAL
            SurfaceSaturation = 0.4                ' Conservative residual saturation
            InfiltrationDepth = 1.0                 ' 1m infiltration depth
            MaxSuctionCutoff = 100.0                ' 100 kPa maximum

            ' Temporal effects for future climate integration
            UseSeasonalVariation = False
            SeasonalAmplitude = 0.1                 ' ±10% variation
            SeasonalPhase = 0.0

            ' Climate data for future implementation
            AnnualPrecipitation = 100.0
            EvapotranspirationRate = 50.0
            DrySeason_SurfaceSat = 0.2               ' Conservative dry season
            WetSeason_SurfaceSat = 0.7               ' Conservative wet season

            AnalysisDescription = "Default unsaturated analysis settings"
            DataSource = "User Input"
            LastModified = DateTime.Now
            IsValid = True                          ' Should pass validation

            ' Initialize empty user-defined line
            UserDefinedUnsatLine.Clear()
            ValidationErrors.Clear()

            ' Only these three fields get unit-specific values; InfiltrationDepth stays at 1.0 for
            ' every unit code.
            If MyU = 1 Then ' US Units
                MaxSuctionCutoff = 2.0

                AnnualPrecipitation = 36.0
                EvapotranspirationRate = 18.0
            ElseIf MyU > 2 Then
                ' R is the stress factor from unit code 2 to MyU; a factor of 10 would turn the
                ' 100 cutoff into 1000.
                Dim R As Double = DetermineUnitConvertorStress(2, MyU)
                MaxSuctionCutoff *= R
            End If

        End Sub

        ''' <summary>
        ''' Multiplies InfiltrationDepth by u.L, MaxSuctionCutoff by u.S, and both climate rates by
        ''' u.Dx. Saturations, the seasonal figures and the elevations in UserDefinedUnsatLine are
        ''' left unscaled. Each call compounds on the current values, so calling it twice with the
        ''' same u applies the factors twice.
        ''' </summary>
        Public Sub ModifyUnits(ByRef u As ModMain.UnitConversion, ByRef DoRound As Boolean)
            InfiltrationDepth *= u.L
            MaxSuctionCutoff *= u.S
            AnnualPrecipitation *= u.Dx
            EvapotranspirationRate *= u.Dx

            ' InfiltrationDepth is always rounded to 3 decimals, while the others use the digit
            ' counts carried in u. Math.Round rounds midpoints to even, so 1.0005 becomes 1.0.
            If DoRound = True Then
                InfiltrationDepth = Math.Round(InfiltrationDepth, 3)
                MaxSuctionCutoff = Math.Round(MaxSuctionCutoff, u.rS)
                AnnualPrecipitation = Math.Round(AnnualPrecipitation, u.rDx)
                EvapotranspirationRate = Math.Round(EvapotranspirationRate, u.rDx)
            End If
        End Sub

        ''' <summary>
        ''' The new instance is built with unit code 2, but every field it gets from SetDefaults is
        ''' then overwritten. The lists are refilled element by element, so editing the clone's
        ''' lists leaves this instance's lists untouched.
        ''' </summary>
        Public Function Clone() As UnsaturatedAnalysisSettings
            Dim myClone As New UnsaturatedAnalysisSettings(2)

            ' Copy all basic properties
            myClone.AnalysisMode = Me.AnalysisMode
            myClone.SurfaceInfiltrationMode = Me.SurfaceInfiltrationMode
            myClone.SurfaceSaturation = Me.SurfaceSaturation
            myClone.InfiltrationDepth = Me.InfiltrationDepth
            myClone.MaxSuctionCutoff = Me.MaxSuctionCutoff

            ' Temporal effects
            myClone.UseSeasonalVariation = Me.UseSeasonalVariation
            myClone.SeasonalAmplitude = Me.SeasonalAmplitude
            myClone.SeasonalPhase = Me.SeasonalPhase

            ' Climate data
            myClone.AnnualPrecipitation = Me.AnnualPrecipitation
            myClone.EvapotranspirationRate = Me.EvapotranspirationRate
            myClone.DrySeason_SurfaceSat = Me.DrySeason_SurfaceSat
            myClone.WetSeason_SurfaceSat = Me.WetSeason_SurfaceSat

            ' Analysis metadata
            myClone.AnalysisDescription = Me.AnalysisDescription
            myClone.DataSource = Me.DataSource
            myClone.LastModified = Me.LastModified
            myClone.IsValid = Me.IsValid

            ' Clone UserDefinedUnsatLine list
            myClone.UserDefinedUnsatLine.Clear()
            ' PointF is a structure, so each added point is an independent value.
            For Each point As PointF In Me.UserDefinedUnsatLine
                myClone.UserDefinedUnsatLine.Add(New PointF(point.X, point.Y))
            Next

            ' Clone ValidationErrors list
            myClone.ValidationErrors.Clear()
            For Each errorMsg As String In Me.ValidationErrors
                myClone.ValidationErrors.Add(errorMsg)
            Next

            Return myClone
        End Function

        ''' <summary>
        ''' Resets the flag and the list, then runs every check without stopping early, adding one
        ''' message per failure. For example, SurfaceSaturation 1.2 with InfiltrationDepth 0 gives
        ''' two messages and returns False. Zero fails the positivity checks for depth and cutoff.
        ''' </summary>
        Public Function ValidateSettings() As Boolean
            ValidationErrors.Clear()
            IsValid = True

            ' Validate surface saturation
            If SurfaceSaturation < 0.0 Or SurfaceSaturation > 1.0 Then
                ValidationErrors.Add("Surface saturation must be between 0.0 and 1.0")
                IsValid = False
            End If

            ' Validate infiltration depth
            If InfiltrationDepth <= 0.0 Then
                ValidationErrors.Add("Infiltration depth must be positive")
                IsValid = False
            End If

            ' Validate maximum suction cutoff
            If MaxSuctionCutoff <= 0.0 Then
                ValidationErrors.Add("Maximum suction cutoff must be positive")
                IsValid = False
            End If

            ' Validate seasonal parameters if enabled
            If UseSeasonalVariation Then
                ' Skipped while seasonal variation is off, so out-of-range amplitude or phase
                ' values are kept without complaint.
                If SeasonalAmplitude < 0.0 Or SeasonalAmplitude > 0.5 Then
                    ValidationErrors.Add("Seasonal amplitude should be between 0.0 and 0.5")
                    IsValid = False
                End If

                If SeasonalPhase < 0.0 Or SeasonalPhase > 365.0 Then
                    ValidationErrors.Add("Seasonal phase should be between 0 and 365 days")
                    IsValid = False
                End If
            End If

            ' Validate user-defined line if present
            If AnalysisMode = ANALYSIS_MODE_USER_DEFINED Then
                ' The loop below still runs after this check, so a single point with Y = 1.3
                ' yields two messages.
                If UserDefinedUnsatLine.Count < 2 Then
                    ValidationErrors.Add("User-defined line requires at least 2 points")
                    IsValid = False
                End If

                ' Each out-of-range point adds its own message, with the offending value shown in
                ' the text.
                For Each point As PointF In UserDefinedUnsatLine
                    If point.Y < 0.0 Or point.Y > 1.0 Then
                        ValidationErrors.Add($"Saturation value {point.Y} is outside valid range (0.0-1.0)")
                        IsValid = False
                    End If
                Next
            End If

            Return IsValid
        End Function

        ''' <summary>
        ''' Matches the named constants, and Case Else covers values that were set directly or read
        ''' from a file.
        ''' </summary>
        Public Function GetAnalysisModeDescription() As String
            Select Case AnalysisMode
                Case ANALYSIS_MODE_IGNORED
                    Return "Unsaturated effects ignored"
                Case ANALYSIS_MODE_SWCC_HEIGHT
                    Return "SWCC-based height extrapolation"
                Case ANALYSIS_MODE_USER_DEFINED
                    Return "User-defined unsaturated line"
                Case Else
                    Return "Unknown analysis mode"
            End Select
        End Function

        ''' <summary>
        ''' Code 3 has a label here although no other method in this class branches on it.
        ''' </summary>
        Public Function GetSurfaceInfiltrationDescription() As String
            Select Case SurfaceInfiltrationMode
                Case SURFACE_INFILTRATION_RESIDUAL
                    Return "Use residual saturation at surface"
                Case SURFACE_INFILTRATION_USER_DEFINED
                    Return "User-defined surface saturation"
                Case SURFACE_INFILTRATION_CLIMATE_BASED
                    Return "Climate-based surface conditions"
                Case SURFACE_INFILTRATION_MEASURED_DATA
                    Return "Measured field data"
                Case Else
                    Return "Unknown surface infiltration mode"
            End Select
        End Function

        ''' <summary>
        ''' Writes one element named GENNAME, carrying an ID attribute, with a child element per
        ''' field and two list elements. Numbers, booleans and the date go through ToString with the
        ''' current culture, and ReadFromXML parses them with the same culture, so a file read under
        ''' a different decimal separator or date format may not convert back. The caller must
        ''' already have an open writer positioned where an element may start.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As XmlWriter, ByVal id As String, Optional ByRef GENNAME As String = "UnsaturatedAnalysisSettings")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", id)

            ' Core analysis configuration
            w.WriteElementString("AnalysisMode", AnalysisMode.ToString)
            w.WriteElementString("SurfaceInfiltrationMode", SurfaceInfiltrationMode.ToString)
            w.WriteElementString("SurfaceSaturation", SurfaceSaturation.ToString)
            w.WriteElementString("InfiltrationDepth", InfiltrationDepth.ToString)
            w.WriteElementString("MaxSuctionCutoff", MaxSuctionCutoff.ToString)

            ' Temporal effects
            w.WriteElementString("UseSeasonalVariation", UseSeasonalVariation.ToString)
            w.WriteElementString("SeasonalAmplitude", SeasonalAmplitude.ToString)
            w.WriteElementString("SeasonalPhase", SeasonalPhase.ToString)

            ' Climate data
            w.WriteElementString("AnnualPrecipitation", AnnualPrecipitation.ToString)
            w.WriteElementString("EvapotranspirationRate", EvapotranspirationRate.ToString)
            w.WriteElementString("DrySeason_SurfaceSat", DrySeason_SurfaceSat.ToString)
            w.WriteElementString("WetSeason_SurfaceSat", WetSeason_SurfaceSat.ToString)

            ' Analysis metadata
            w.WriteElementString("AnalysisDescription", AnalysisDescription)
            w.WriteElementString("DataSource", DataSource)
            ' DateTime.ToString drops fractions of a second, so LastModified does not round-trip
            ' exactly.
            w.WriteElementString("LastModified", LastModified.ToString)
            w.WriteElementString("IsValid", IsValid.ToString)

            ' User-defined unsaturated line (Elevation, Saturation pairs)
            w.WriteStartElement("UserDefinedUnsatLine")
            w.WriteAttributeString("Count", UserDefinedUnsatLine.Count.ToString)
            For i As Integer = 0 To UserDefinedUnsatLine.Count - 1
                w.WriteStartElement("Point")
                w.WriteAttributeString("Index", i.ToString)
                w.WriteElementString("Elevation", UserDefinedUnsatLine(i).X.ToString)
                w.WriteElementString("Saturation", UserDefinedUnsatLine(i).Y.ToString)
                w.WriteEndElement() ' Point
            Next
            w.WriteEndElement() ' UserDefinedUnsatLine

            ' Validation errors
            w.WriteStartElement("ValidationErrors")
            w.WriteAttributeString("Count", ValidationErrors.Count.ToString)
            For i As Integer = 0 To ValidationErrors.Count - 1
                w.WriteStartElement("Error")
                w.WriteAttributeString("Index", i.ToString)
                w.WriteString(ValidationErrors(i))
                w.WriteEndElement() ' Error
            Next
            w.WriteEndElement() ' ValidationErrors

            w.WriteEndElement() ' UnsaturatedAnalysisSettings
        End Sub

        ''' <summary>
        ''' Expects the child nodes of an element written by WriteToXML and matches each child by
        ''' LocalName. Unknown names are ignored, and any field whose element is missing keeps its
        ''' current value, which is usually a default set by the constructor.
        ''' </summary>
        Public Sub ReadFromXML(ByRef wn As XmlNodeList)
            For Each n As XmlNode In wn
                Select Case n.LocalName
                    ' Assigning InnerText directly relies on Visual Basic's implicit string
                    ' conversion, so non-numeric or non-boolean text raises an
                    ' InvalidCastException and aborts the rest of the read.
                    Case "AnalysisMode" : Me.AnalysisMode = n.InnerText
                    Case "SurfaceInfiltrationMode" : Me.SurfaceInfiltrationMode = n.InnerText
                    Case "SurfaceSaturation" : Me.SurfaceSaturation = n.InnerText
                    Case "InfiltrationDepth" : Me.InfiltrationDepth = n.InnerText
                    Case "MaxSuctionCutoff" : Me.MaxSuctionCutoff = n.InnerText
                    Case "UseSeasonalVariation" : Me.UseSeasonalVariation = n.InnerText
                    Case "SeasonalAmplitude" : Me.SeasonalAmplitude = n.InnerText
                    Case "SeasonalPhase" : Me.SeasonalPhase = n.InnerText
                    Case "AnnualPrecipitation" : Me.AnnualPrecipitation = n.InnerText
                    Case "EvapotranspirationRate" : Me.EvapotranspirationRate = n.InnerText
                    Case "DrySeason_SurfaceSat" : Me.DrySeason_SurfaceSat = n.InnerText
                    Case "WetSeason_SurfaceSat" : Me.WetSeason_SurfaceSat = n.InnerText
                    Case "AnalysisDescription" : Me.AnalysisDescription = n.InnerText
                    Case "DataSource" : Me.DataSource = n.InnerText
                    Case "LastModified" : Me.LastModified = n.InnerText
                    Case "IsValid" : Me.IsValid = n.InnerText

                    ' The current points are cleared only when this element is present, so a file
                    ' without it leaves the existing line in place.
                    Case "UserDefinedUnsatLine"
                        Me.UserDefinedUnsatLine.Clear()
                        For Each subNode As XmlNode In n.ChildNodes
                            If subNode.LocalName = "Point" Then
                                ' A Point with no Elevation or Saturation child still gets added,
                                ' using 0.0 for the missing value.
                                Dim elevation As Double = 0.0
                                Dim saturation As Double = 0.0
                                For Each pointNode As XmlNode In subNode.ChildNodes
                                    Select Case pointNode.LocalName
                                        Case "Elevation" : elevation = pointNode.InnerText
                                        Case "Saturation" : saturation = pointNode.InnerText
                                    End Select
                                Next
                                ' PointF stores Single values, so the parsed Doubles lose
                                ' precision here.
                                Me.UserDefinedUnsatLine.Add(New PointF(elevation, saturation))
                            End If
                        Next

                    ' These loaded messages, and the IsValid read above, are replaced by the
                    ' ValidateSettings call that runs after the loop.
                    Case "ValidationErrors"
                        Me.ValidationErrors.Clear()
                        For Each subNode As XmlNode In n.ChildNodes
                            If subNode.LocalName = "Error" Then
                                Me.ValidationErrors.Add(subNode.InnerText)
                            End If
                        Next
                End Select
            Next

            ' Validate after reading
            Me.ValidateSettings()
        End Sub

    End Class

    ''' <summary>
    ''' Pairs MyN, which ReturnFromStageNumber matches against a stage number, with a list of
    ''' points.
    ''' </summary>
    Public Class UnsaturatedResults

        Public MyN As Integer

        ''' <summary>
        ''' Each instance creates its own empty list, so adding to SWCCline never affects other
        ''' results.
        ''' </summary>
        Public SWCCline As New List(Of Drawing.PointF)

        ''' <summary>
        ''' Scans the list in order and returns the first entry whose MyN equals StageN. It returns
        ''' Nothing for a Nothing list, an empty list, or no match. For MyN values 1, 3, 3 and
        ''' StageN 3, the second entry is returned. Neither ByRef argument is changed.
        ''' </summary>
        Public Shared Function ReturnFromStageNumber(ByRef StageN As Integer, ByRef L As List(Of UnsaturatedResults)) As UnsaturatedResults

            If L Is Nothing Then
                Return Nothing
            ElseIf L.Count = 0 Then
                Return Nothing
            End If

            ' The loop variable is implicitly declared, which compiles only while Option Infer is
            ' on.
            For i = 0 To L.Count - 1
                If L(i).MyN = StageN Then
                    Return L(i)
                End If
            Next

            Return Nothing

        End Function


    End Class

End Module

End Namespace
