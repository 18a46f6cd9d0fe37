Option Explicit On
Option Strict On

' ReSharper disable InconsistentNaming
Namespace DEEPEX2014
Partial Module MOD_Seismic

    ''' <summary>[VR30SEPT2004]Mononobe-Okabe coefficient for horizontal backfill
    ''' <para>Uses Mononobe-Okabe equations recorded in hydraulic structures design manual HQ USACE EM 1110-2-2513</para>
    ''' <para>Also, uses commentary (NAVFAC 1982 DM7.2 and Army 1995 ETL 1110-2-356)</para>
    ''' </summary>
    ''' <param name="Kh">[in] horizontal seismic coefficient of pseudostatic approach</param>
    ''' <param name="Kv">[in] vertical seismic coefficient of pseudostatic approach</param>
    ''' <param name="BetaWall">[in] angle between horizontal and back of the wall side of vertical plane normal to wall, positive counterclockwise (from x-axis to back of wall)</param>
    ''' <param name="FR">[in] angle of internal friction in backfill</param>
    ''' <param name="DFR">[in] angle between horizontal and resultant force which the active pressure makes with normal to wall back: Work/d(horizontal displacement away from wall) THIS MUST be a positive angle for calculation purposes</param>
    ''' <param name="B">[in] angle between horizontal and ground surface, positive counterclockwise(from +x axis)</param>
    ''' <param name="ToHorizontalB">Rotate back to horizontal as asked if true; otherwise keep normal as asked</param>
    Public Function Mononobe_Kae(ByRef Kh As Double, ByRef Kv As Double, ByRef IsPervious As Boolean, ByRef IsBelowWaterB As Boolean, ByRef gammaTotal As Double, ByRef gammaDry As Double, ByRef gammaW As Double, ByVal BetaWall As Double, ByVal FR As Double, ByVal DFR As Double, ByVal B As Double, ByVal IsRad As Boolean, ByRef ToHorizontalB As Boolean, ByRef IsValid As Boolean, ByRef OptRecordXML As Boolean, ByRef MyXML As MOD_XmlResults.MyXML_Result) As Double
        'Mononobe_Kae = math vb - portion of lateral force horizontal

        '[VR27SEPT2004]Make radians as needed
        Dim Beta As Double = BetaWall 'TEMPORARY VARIABLE
        ' FR, DFR and B are ByVal, so the conversion to radians does not change the caller's
        ' values. Beta is a copy so that BetaWall stays unchanged.
        If IsRad = False Then
            Beta = Beta * (Math.PI / 180.0)
            FR = FR * (Math.PI / 180.0)
            DFR = DFR * (Math.PI / 180.0)
            B = B * (Math.PI / 180.0)
        End If

        'Local Variables used as temporary equation values to reduce confusion
        Dim Numerator_C As Double
        Dim Numerator_D As Double
        Dim Denominator As Double
        Dim TanTheta As Double
        Dim Theta As Double

        'VR11JUNE2009XML inserted
        'Revision Equations
        If OptRecordXML = True Then
            With MyXML
                ' The report always shows degrees, whatever IsRad was, because the radians are
                ' converted back here.
                .Add_SimpleEqual(Mod_Math.GREEK_PSI, "", CStr(Math.Round(Beta * 180.0 / Math.PI, 2)), " deg")
                .Add_SimpleEqual(Mod_Math.GREEK_PHI, "", CStr(Math.Round(FR * 180.0 / Math.PI, 2)), " deg")
                .Add_SimpleEqual(Mod_Math.GREEK_DELTA, "", CStr(Math.Round(DFR * 180.0 / Math.PI, 2)), " deg")
                .Add_SimpleEqual(Mod_Math.GREEK_BETA, "", CStr(Math.Round(B * 180.0 / Math.PI, 2)), " deg")
            End With
        End If

        'Note: All units in radians, corrected from degrees

        Try

            If IsBelowWaterB = False Then 'above water table
                ' For example, Kh = 0.2 and Kv = 0 give tan = 0.2, so Theta is about 11.31 deg. Kv
                ' = 1 gives Infinity and Theta = 90 deg, and Kv above 1 makes Theta negative.
                TanTheta = Kh / (1.0 - Kv)
                If OptRecordXML = True Then
                    With MyXML
                        .Add_TwoParameterFractionExtended("tan(" & Mod_Math.GREEK_THETA & ")", "", "A", "x", "", "1 - A", "z", "", CStr(Math.Round(TanTheta, 3)), " (above water table)")
                    End With
                End If
            Else
                ' Both below-water branches fill the two parts: the unit weight ratio and Kh / (1
                ' - Kv).
                Dim FracPart(1) As String
                If IsPervious = False Then  'below water table ASSUME impervious behavior
                    ' For impervious fill below the water table, the seismic angle is raised by
                    ' gammaTotal / (gammaTotal - gammaW). For example, gammaTotal = 20, gammaW =
                    ' 9.81 and Kh = 0.2, Kv = 0 give tan = 0.393, so Theta is about 21.43 deg.
                    ' gammaTotal equal to gammaW divides by zero.
                    TanTheta = (gammaTotal / (gammaTotal - gammaW)) * (Kh / (1.0 - Kv))
                    If OptRecordXML = True Then
                        FracPart(0) = MyXML.Return_FractionOneByTwo("", Mod_Math.GREEK_GAMMA, "t", Mod_Math.GREEK_GAMMA, "t", "", " - " & Mod_Math.GREEK_GAMMA, "w", "")
                        FracPart(1) = MyXML.Return_TwoParameterFraction("", "A", "x", "1 - A", "z")
                        With MyXML
                            .Add_GenericEquations("tan(" & Mod_Math.GREEK_THETA & ")", "", FracPart, CStr(Math.Round(TanTheta, 3)), " (below water table, impervious behavior)")
                        End With
                    End If
                Else 'below water table ASSUME Dynamic pervious behavior meaning highly pervious
                    ' For highly pervious fill, gammaDry replaces gammaTotal in the numerator
                    ' only. For example, gammaDry = 17 with the same values gives tan = 0.334, so
                    ' Theta is about 18.45 deg.
                    TanTheta = (gammaDry / (gammaTotal - gammaW)) * (Kh / (1.0 - Kv))
                    If OptRecordXML = True Then
                        FracPart(0) = MyXML.Return_FractionOneByTwo("", Mod_Math.GREEK_GAMMA, "dry", Mod_Math.GREEK_GAMMA, "t", "", " - " & Mod_Math.GREEK_GAMMA, "w", "")
                        FracPart(1) = MyXML.Return_TwoParameterFraction("", "A", "x", "1 - A", "z")
                        With MyXML
                            .Add_GenericEquations("tan(" & Mod_Math.GREEK_THETA & ")", "", FracPart, CStr(Math.Round(TanTheta, 3)), " (below water table, dynamically pervious (highly pervious))")
                        End With
                    End If
                End If
            End If
            ' Atan keeps Theta within -90 to 90 deg, so the sign of Theta follows Kh / (1 - Kv).
            Theta = Math.Atan(TanTheta)
            If OptRecordXML = True Then
                With MyXML
                    .Add_SimpleEqual(Mod_Math.GREEK_THETA, "", CStr(Math.Round(Theta * 180.0 / Math.PI, 3)), " ")
                End With
            End If

            ' When B exceeds FR - Theta, sin(FR - B - Theta) is negative and the square root below
            ' would have a negative argument. This branch therefore uses the form without the (1 +
            ' sqrt(m_d))^2 factor.
            If B > (FR - Theta) Then 'surface inclination greater than backfill friction angle
                Mononobe_Kae = (Math.Pow(Math.Sin(Beta + FR - Theta), 2.0)) / (Math.Cos(Theta) * Math.Pow(Math.Sin(Beta), 2.0) * Math.Sin(Beta - Theta - DFR))
                If OptRecordXML = True Then
                    With MyXML
                        .Add_TwoParameterFractionExtended("K", "ae", "sin(" & Mod_Math.GREEK_PSI & " + " & Mod_Math.GREEK_PHI & " - " & Mod_Math.GREEK_THETA & ")", "", "2", "cos(" & Mod_Math.GREEK_THETA & ") sin(" & Mod_Math.GREEK_PSI & " - " & Mod_Math.GREEK_THETA & " - " & Mod_Math.GREEK_DELTA & ") sin(" & Mod_Math.GREEK_PSI & ")", "", "2", CStr(Math.Round(Mononobe_Kae, 3)), " (" & Mod_Math.GREEK_BETA & " greater than " & Mod_Math.GREEK_PHI & " - " & Mod_Math.GREEK_THETA & ")")
                    End With
                End If
                IsValid = True
            Else
                Numerator_C = Math.Pow(Math.Sin(Beta + FR - Theta), 2.0)
                Denominator = (Math.Cos(Theta) * Math.Pow(Math.Sin(Beta), 2.0) * Math.Sin(Beta - Theta - DFR))
                ' Double math does not throw here. A negative radicand gives NaN and a zero
                ' divisor gives Infinity, and either passes through with IsValid set to True. The
                ' Catch below handles exceptions only.
                Numerator_D = Math.Pow(1.0 + Math.Sqrt(Math.Sin(FR + DFR) * Math.Sin(FR - B - Theta) / (Math.Sin(Beta - Theta - DFR) * Math.Sin(Beta + B))), 2.0)
                ' Worked check for a vertical wall (Beta = 90 deg), FR = 30 deg, DFR = B = Theta =
                ' 0: Numerator_C = 0.75, Denominator = 1, m_d = 0.25, Numerator_D = 2.25, result
                ' 0.333.
                Mononobe_Kae = Numerator_C / (Denominator * Numerator_D)

                If OptRecordXML = True Then
                    ' This recomputes, for the report only, the same expression that sits under
                    ' the square root in Numerator_D.
                    Dim m_d As Double = (Math.Sin(FR + DFR) * Math.Sin(FR - B - Theta) / (Math.Sin(Beta - Theta - DFR) * Math.Sin(Beta + B)))
                    With MyXML
                        .Add_TwoParameterFraction("m", "d", "sin(" & Mod_Math.GREEK_PHI & " + " & Mod_Math.GREEK_DELTA & ") sin(" & Mod_Math.GREEK_PHI & " - " & Mod_Math.GREEK_BETA & " - " & Mod_Math.GREEK_THETA & ")", "", "sin(" & Mod_Math.GREEK_PSI & " - " & Mod_Math.GREEK_THETA & " - " & Mod_Math.GREEK_DELTA & ") sin(" & Mod_Math.GREEK_PSI & " + " & Mod_Math.GREEK_BETA & ")", "", CStr(Math.Round(m_d, 3)), " ")
                        Dim NumPrefix(0) As String
                        Dim NumText(0) As String
                        Dim NumSub(0) As String
                        Dim NumSup(0) As String
                        ' The denominator is written in three pieces: the trigonometric product
                        ' squared, "(1 + m" with subscript d and power 0.5, and a closing ")"
                        ' squared.
                        Dim DenPrefix(2) As String
                        Dim DenText(2) As String
                        Dim DenSub(2) As String
                        Dim DenSup(2) As String
                        NumText(0) = "[sin(" & Mod_Math.GREEK_PSI & " + " & Mod_Math.GREEK_PHI & " - " & Mod_Math.GREEK_THETA & ")]"
                        NumSup(0) = "2"
                        DenText(0) = "cos(" & Mod_Math.GREEK_THETA & ") sin(" & Mod_Math.GREEK_PSI & " - " & Mod_Math.GREEK_THETA & " - " & Mod_Math.GREEK_DELTA & ") [sin(" & Mod_Math.GREEK_PSI & ")]"
                        DenSup(0) = "2"
                        DenText(1) = "(1 + m"
                        DenSub(1) = "d"
                        DenSup(1) = "0.5"
                        DenText(2) = ")"
                        DenSup(2) = "2"
                        .Add_FractionGeneric("K", "ae", NumPrefix, NumText, NumSub, NumSup, DenPrefix, DenText, DenSub, DenSup, CStr(Math.Round(Mononobe_Kae, 3)), " ")
                    End With
                End If
            End If
            If ToHorizontalB = True Then
                ' This takes the horizontal component with the wall angle measured from
                ' horizontal. A vertical wall gives cos(DFR), e.g. DFR = 15 deg gives a factor of
                ' 0.966.
                Mononobe_Kae = Mononobe_Kae * Math.Cos((1.5707963267948966 - Beta + DFR))
                If OptRecordXML = True Then
                    With MyXML
                        .Add_TwoParameterMultiply("K", "ae.h", "K", "ae", "cos(0.5" & Mod_Math.GREEK_PI & " - " & Mod_Math.GREEK_PSI & " + " & Mod_Math.GREEK_DELTA & ")", "", CStr(Math.Round(Mononobe_Kae, 3)), " ")
                    End With
                End If
            End If

            ' IsValid is set True here again, so both branches end valid after the optional
            ' rotation unless an exception occurred.
            IsValid = True
        Catch exp As Exception
            ' Any exception returns 1.0 with IsValid False, so callers must check IsValid before
            ' using the value.
            Mononobe_Kae = 1.0
            IsValid = False
            If OptRecordXML = True Then
                With MyXML
                    .Add_SimpleEqual("MO method not valid K", "ae", "1", " value set by program")
                End With
            End If
        End Try
    End Function

    ''' <summary>[VR30SEPT2004]Mononobe-Okabe coefficient for horizontal backfill
    ''' <para>Uses Kramer's equation (NAVFAC 1982 DM7.2 and Army 1995 ETL 1110-2-356)</para>
    ''' </summary>
    ''' <param name="BetaWall">[in] angle between horizontal and back of the wall side of vertical plane normal to wall, positive counterclockwise (from x-axis to back of wall)</param>
    ''' <param name="FR">[in] angle of internal friction in backfill</param>
    ''' <param name="DFR">[in] angle between horizontal and resultant force which the active pressure makes with normal to wall back: Work/d(horizontal displacement away from wall) THIS MUST be a positive angle for calculation purposes</param>
    ''' <param name="B">[in] angle between horizontal and ground surface, positive counterclockwise(from +x axis)</param>
    Public Function Mononobe_Kae_KramerEquation(ByRef Kh As Double, ByRef Kv As Double, ByRef IsPervious As Boolean, ByRef IsBelowWaterB As Boolean, ByRef gammaTotal As Double, ByRef gammaDry As Double, ByRef gammaW As Double, ByVal BetaWall As Double, ByVal FR As Double, ByVal DFR As Double, ByVal B As Double, ByVal IsRad As Boolean, ByRef ToHorizontalB As Boolean, ByRef IsValid As Boolean, ByRef OptRecordXML As Boolean, ByRef MyXML As MOD_XmlResults.MyXML_Result) As Double
        'Mononobe_Kae = math vb - portion of lateral force horizontal

        'INPUT COMMENTS:
        'Kh = horizontal seismic coefficient of pseudostatic approach
        'Kv = vertical seismic coefficient of pseudostatic approach

        'BetaWall = angle between horizontal and back of the wall side of vertical plane normal to wall, positive counterclockwise (from x-axis to back of wall)
        '[VR27SEPT2004]Make BetaWallCOPY value
        Dim BetaWallCOPY As Double = BetaWall
        Dim Beta As Double
        '[VR27SEPT2004]Make radians as needed
        Beta = BetaWall
        ' FR, DFR and B are ByVal, so the conversion does not reach the caller. BetaWallCOPY is
        ' converted here as well, because it feeds the reduced branch.
        If IsRad = False Then
            Beta = Beta * (Math.PI / 180.0)
            FR = FR * (Math.PI / 180.0)
            DFR = DFR * (Math.PI / 180.0)
            B = B * (Math.PI / 180.0)
            ' BetaWallCOPY keeps the wall angle measured from horizontal, in radians, for the
            ' reduced branch. Beta is redefined below as the inclination from vertical, so the two
            ' must not be swapped.
            BetaWallCOPY = BetaWallCOPY * (Math.PI / 180.0)
        End If
        'INPUT COMMENTS:
        'FR = angle of internal friction in backfill
        'DFR = angle between horizontal and resultant force which the active pressure makes with normal to wall back: Work/d(horizontal displacement away from wall) THIS MUST be a positive angle for calculation purposes
        'B = angle between horizontal and ground surface, positive counterclockwise(from +x axis)

        'Local Variables used as temporary equation values to reduce confusion
        Dim Numerator_C As Double
        Dim Numerator_D As Double
        Dim Denominator As Double
        Dim TanTheta As Double
        Dim Theta As Double
        'wall inclination measured from vertical
        Beta = 1.5707963267948966 - Beta

        'VR11JUNE2009XML inserted
        'Revision Equations
        If OptRecordXML = True Then
            With MyXML
                .Add_SimpleText("NAVFAC ITL-92-11 MO formulation (Kraemer)")
                ' In this report theta is the wall inclination from vertical and psi is the
                ' seismic angle. This is the reverse of the Greek letters used by Mononobe_Kae.
                .Add_SimpleEqual(Mod_Math.GREEK_THETA, "", CStr(Math.Round(Beta * 180.0 / Math.PI, 2)), " deg wall inclination from vertical")
                .Add_SimpleEqual(Mod_Math.GREEK_PHI, "", CStr(Math.Round(FR * 180.0 / Math.PI, 2)), " deg")
                .Add_SimpleEqual(Mod_Math.GREEK_DELTA, "", CStr(Math.Round(DFR * 180.0 / Math.PI, 2)), " deg")
                .Add_SimpleEqual(Mod_Math.GREEK_BETA, "", CStr(Math.Round(B * 180.0 / Math.PI, 2)), " deg surface angle")
            End With
        End If

        'Note: All units in radians, corrected from degrees

        Try

            If IsBelowWaterB = False Then 'above water table
                TanTheta = Kh / (1.0 - Kv)
                If OptRecordXML = True Then
                    With MyXML
                        ' This is labeled psi to match the letter swap used in this function's
                        ' report.
                        .Add_TwoParameterFractionExtended("tan(" & Mod_Math.GREEK_PSI & ")", "", "A", "x", "", "1 - A", "z", "", CStr(Math.Round(TanTheta, 3)), " (above water table)")
                    End With
                End If
            Else
                Dim FracPart(1) As String
                If IsPervious = False Then  'below water table ASSUME impervious behavior
                    TanTheta = (gammaTotal / (gammaTotal - gammaW)) * (Kh / (1.0 - Kv))
                    If OptRecordXML = True Then
                        FracPart(0) = MyXML.Return_FractionOneByTwo("", Mod_Math.GREEK_GAMMA, "t", Mod_Math.GREEK_GAMMA, "t", "", " - " & Mod_Math.GREEK_GAMMA, "w", "")
                        FracPart(1) = MyXML.Return_TwoParameterFraction("", "A", "x", "1 - A", "z")
                        With MyXML
                            .Add_GenericEquations("tan(" & Mod_Math.GREEK_PSI & ")", "", FracPart, CStr(Math.Round(TanTheta, 3)), " (below water table, impervious behavior)")
                        End With
                    End If
                Else 'below water table ASSUME Dynamic pervious behavior meaning highly pervious
                    TanTheta = (gammaDry / (gammaTotal - gammaW)) * (Kh / (1.0 - Kv))
                    If OptRecordXML = True Then
                        FracPart(0) = MyXML.Return_FractionOneByTwo("", Mod_Math.GREEK_GAMMA, "dry", Mod_Math.GREEK_GAMMA, "t", "", " - " & Mod_Math.GREEK_GAMMA, "w", "")
                        FracPart(1) = MyXML.Return_TwoParameterFraction("", "A", "x", "1 - A", "z")
                        With MyXML
                            .Add_GenericEquations("tan(" & Mod_Math.GREEK_PSI & ")", "", FracPart, CStr(Math.Round(TanTheta, 3)), " (below water table, dynamically pervious (highly pervious))")
                        End With
                    End If
                End If
            End If
            Theta = Math.Atan(TanTheta)
            If OptRecordXML = True Then
                With MyXML
                    .Add_SimpleEqual(Mod_Math.GREEK_PSI, "", CStr(Math.Round(Theta * 180.0 / Math.PI, 3)), " deg seismic angle")
                End With
            End If

            ' When B exceeds FR - Theta, sin(FR - Theta - B) is negative and the square root below
            ' would have a negative argument. This branch therefore uses the reduced form with the
            ' horizontal-measured wall angle.
            If B > (FR - Theta) Then 'surface inclination greater than backfill friction angle
                ' This uses BetaWallCOPY, measured from horizontal, like Mononobe_Kae, and not
                ' Beta, which is now measured from vertical.
                Mononobe_Kae_KramerEquation = (Math.Pow(Math.Sin(BetaWallCOPY + FR - Theta), 2.0)) / (Math.Cos(Theta) * Math.Pow(Math.Sin(BetaWallCOPY), 2.0) * Math.Sin(BetaWallCOPY - Theta - DFR))
                If OptRecordXML = True Then
                    With MyXML
                        .Add_TwoParameterFractionExtended("K", "ae", "sin(" & Mod_Math.GREEK_THETA & ".wall.v + " & Mod_Math.GREEK_PHI & " - " & Mod_Math.GREEK_PSI & ")", "", "2", "cos(" & Mod_Math.GREEK_PSI & ") sin(" & Mod_Math.GREEK_THETA & ".wall.v - " & Mod_Math.GREEK_PSI & " - " & Mod_Math.GREEK_DELTA & ") sin(" & Mod_Math.GREEK_THETA & ".wall.v)", "", "2", CStr(Math.Round(Mononobe_Kae_KramerEquation, 3)), " (" & Mod_Math.GREEK_BETA & " greater than " & Mod_Math.GREEK_PHI & " - " & Mod_Math.GREEK_THETA & ")")
                    End With
                End If
                IsValid = True
            Else
                ' Here Beta is measured from vertical, so a vertical wall has Beta = 0. Static
                ' check: FR = 30 deg, Theta = DFR = B = 0 gives 0.75 / (1 * 2.25) = 0.333, the
                ' same as Mononobe_Kae.
                Numerator_C = Math.Pow(Math.Cos(FR - Theta - Beta), 2.0)
                Denominator = (Math.Cos(Theta) * Math.Pow(Math.Cos(Beta), 2.0) * Math.Cos(Theta + Beta + DFR))
                ' A negative radicand gives NaN rather than an exception, so it is not routed to
                ' the Catch.
                Numerator_D = Math.Pow(1.0 + Math.Sqrt(Math.Sin(FR + DFR) * Math.Sin(FR - Theta - B) / (Math.Cos(DFR + Theta + Beta) * Math.Cos(B - Beta))), 2.0)
                Mononobe_Kae_KramerEquation = Numerator_C / (Denominator * Numerator_D)

                If OptRecordXML = True Then
                    ' This recomputes, for the report only, the same expression that sits under
                    ' the square root in Numerator_D.
                    Dim m_d As Double = (Math.Sin(FR + DFR) * Math.Sin(FR - Theta - B) / (Math.Cos(DFR + Theta + Beta) * Math.Cos(B - Beta)))
                    With MyXML
                        .Add_TwoParameterFraction("m", "d", "sin(" & Mod_Math.GREEK_PHI & " + " & Mod_Math.GREEK_DELTA & ") sin(" & Mod_Math.GREEK_PHI & " - " & Mod_Math.GREEK_PSI & " - " & Mod_Math.GREEK_BETA & ")", "", "cos(" & Mod_Math.GREEK_DELTA & " + " & Mod_Math.GREEK_PSI & " + " & Mod_Math.GREEK_THETA & ") cos(" & Mod_Math.GREEK_BETA & " - " & Mod_Math.GREEK_THETA & ")", "", CStr(Math.Round(m_d, 3)), " ")
                        Dim NumPrefix(0) As String
                        Dim NumText(0) As String
                        Dim NumSub(0) As String
                        Dim NumSup(0) As String
                        Dim DenPrefix(2) As String
                        Dim DenText(2) As String
                        Dim DenSub(2) As String
                        Dim DenSup(2) As String
                        NumText(0) = "[cos(" & Mod_Math.GREEK_PHI & " - " & Mod_Math.GREEK_PSI & " - " & Mod_Math.GREEK_THETA & ")]"
                        NumSup(0) = "2"
                        DenText(0) = "cos(" & Mod_Math.GREEK_PSI & ") cos(" & Mod_Math.GREEK_PSI & " + " & Mod_Math.GREEK_THETA & " + " & Mod_Math.GREEK_DELTA & ") [cos(" & Mod_Math.GREEK_THETA & ")]"
                        DenSup(0) = "2"
                        DenText(1) = "(1 + m"
                        DenSub(1) = "d"
                        DenSup(1) = "0.5"
                        DenText(2) = ")"
                        DenSup(2) = "2"
                        .Add_FractionGeneric("K", "ae", NumPrefix, NumText, NumSub, NumSup, DenPrefix, DenText, DenSub, DenSup, CStr(Math.Round(Mononobe_Kae_KramerEquation, 3)), " ")
                    End With
                End If
            End If
            If ToHorizontalB = True Then
                ' With Beta measured from vertical, cos(Beta + DFR) equals cos(pi/2 - BetaWall +
                ' DFR) in Mononobe_Kae, so both functions scale alike.
                Mononobe_Kae_KramerEquation = Mononobe_Kae_KramerEquation * Math.Cos((Beta + DFR))
                If OptRecordXML = True Then
                    With MyXML
                        .Add_TwoParameterMultiply("K", "ae.h", "K", "ae", "cos(" & Mod_Math.GREEK_THETA & " + " & Mod_Math.GREEK_DELTA & ")", "", CStr(Math.Round(Mononobe_Kae_KramerEquation, 3)), " ")
                    End With
                End If
            End If

            IsValid = True
        Catch exp As Exception
            ' Any exception returns 1.0 with IsValid False, so callers must check IsValid before
            ' using the value.
            Mononobe_Kae_KramerEquation = 1.0
            IsValid = False
            If OptRecordXML = True Then
                With MyXML
                    .Add_SimpleEqual("MO method not valid K", "ae", "1", " value set by program")
                End With
            End If
        End Try
    End Function

End Module
End Namespace
' ReSharper restore InconsistentNaming
