' Parses text commands that begin with "set soil" into assignments on a Soil, and finds soils in a
' list by name or tag, ignoring case. The parser reads the same regex matches twice. The first
' pass looks only for a catalogue index and loads that soil's defaults. The second pass applies
' every explicit key, so explicit values override catalogue values. Both lookup helpers return the
' first matching index, or -1 when there is none.
Imports System.Collections.Generic
Imports System.Linq
Imports System.Text
Imports RENVEVO
Imports geometry
Imports RENVEVO.Elastic
Imports RENVEVO.BEAM_SECTIONS
Imports RENVEVO.MOD_STLfiles

Namespace DEEPEX2014
Partial Module MODsoils

    Partial Public Class Soil




        '----------------------------- ROCK PARAMETERS: GSI, Mi, sigci etc...

        Public Shared Function SetSoilProperties(ByRef soil As Soil, command As String) As Boolean
            ' The prefix test ignores case but not leading spaces, so " set soil" is rejected and
            ' the soil is left untouched.
            If (Not command.ToLower().StartsWith("set soil")) Then
                Return False
            End If

            ' Each key must follow a dot, as in ".fr=30". A value is captured only while it has
            ' word characters, dots or hyphens, so a name with spaces is cut at the first space.
            Dim regex As New System.Text.RegularExpressions.Regex("\.(\w+)\s*=\s*([\w\.\-]+)", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            Dim mymatchcollection = regex.Matches(command)

            ' This stays -1 when no knownsoil key is given. It is tested below in two different
            ' ways: > 0 to apply the catalogue, and <= 0 to accept name and description.
            Dim iKnownSoil As Integer = -1

            ' get all evetually KnownSoilIndex (that is very important: it must be set before any other Soil property!!
            For Each Match As System.Text.RegularExpressions.Match In mymatchcollection
                Dim varName As String = Match.Groups(1).Value.Trim()
                Dim Value As String = Match.Groups(2).Value.Trim()
                Dim d As Double
                ' Parsing uses the invariant culture with Float style: "1.5e3" gives 1500, but
                ' "1,5" fails and goes to the string branch.
                If (System.Double.TryParse(Value, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, d)) Then
                    Select Case varName.ToLower()
                        Case "knowsoiltype", "knownsoil"
                            ' CInt rounds to the nearest integer, with halves going to the even
                            ' one: 2.5 gives 2 and 3.7 gives 4.
                            iKnownSoil = CInt(d)
                            ' Only the first numeric knownsoil key counts; any later ones are
                            ' ignored here.
                            Exit For
                    End Select
                Else 'string
                End If
            Next

            If iKnownSoil > 0 Then
                ' The catalogue is loaded before the explicit keys are applied, so a key such as
                ' ".fr=28" still replaces the catalogue friction value.
                soil.SetParametersFromKnownSoil(MOD_3D_Project.Project3D.GeneralInfo, iKnownSoil)
                soil.Name = KnownSoil.ReturnPrefferedName(iKnownSoil)
                soil.Description = KnownSoil.ReturnPrefferedName(iKnownSoil)
            End If

            ' Matches are applied in command order, so when a key appears twice the later value
            ' wins.
            For Each Match As System.Text.RegularExpressions.Match In mymatchcollection
                Dim varName As String = Match.Groups(1).Value.Trim()
                Dim Value As String = Match.Groups(2).Value.Trim()
                Dim d As Double
                If (System.Double.TryParse(Value, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, d)) Then
                    Select Case varName.ToLower()
                        ' Integer-valued properties go through CInt and are rounded the same way
                        ' as the catalogue index.
                        Case "soiltype" : soil.SoilType = CInt(d)
                        Case "rockstrengthmodel" : soil.RockStrengthModel = CInt(d)
                        Case "fr" : soil.FR = d
                        Case "fru" : soil.FRu = d
                        Case "yangle" : soil.yAngle = d
                        Case "c" : soil.c = d
                        Case "su" : soil.Su = d
                        Case "gt" : soil.gt = d
                        Case "gd" : soil.gd = d
                        Case "e" : soil.E = d
                        Case "eu" : soil.Eu = d
                        Case "m" : soil.m = d
                        Case "v" : soil.v = d
                        Case "vur" : soil.vur = d
                        Case "pref" : soil.Pref = d
                        Case "eoed" : soil.Eoed = d
                        Case "cv" : soil.Cv = d
                        Case "ch" : soil.Ch = d
                        Case "cc" : soil.Cc = d
                        Case "cr" : soil.Cr = d
                        Case "e0" : soil.e0 = d
                        Case "kx" : soil.Kx = d
                        Case "kz" : soil.Kz = d
                        Case "gsi" : soil.GSI = d
                        Case "dhb" : soil.Dhb = d
                        Case "sci" : soil.sci = d
                        Case "mi" : soil.mi = d
                        Case "m_hb" : soil.m_HB = d
                        Case "s_hb" : soil.s_HB = d
                        Case "rocktype" : soil.RockType = CInt(d)
                        Case "rockexacttype" : soil.RockExactType = CInt(d)
                        Case "rockquality" : soil.RockQuality = CInt(d)
                        Case "rockqu" : soil.RockQu = d
                        Case "rqd" : soil.RQD = d
                        ' A flag is true for any nonzero number. A word such as "true" is not
                        ' numeric, so it falls to the string branch and never sets the flag.
                        Case "rock_jointsopen" : soil.Rock_JointsOpen = (d <> 0)
                        Case "rockjoint_thickness" : soil.RockJoint_Thickness = d
                        Case "rockjoint_spacing" : soil.RockJoint_Spacing = d
                        Case "ratioerock_side" : soil.RatioErock_Side = d

                        Case "std_fr" : soil.STD_Fr = d
                        Case "std_c" : soil.STD_c = d
                        Case "std_su" : soil.STD_Su = d
                        Case "std_e" : soil.STD_E = d
                        Case "std_me" : soil.STD_mE = d
                        Case "std_k" : soil.STD_K = d
                        Case "std_rur" : soil.STD_Rur = d
                        Case "bond" : soil.Bond = d
                        Case "useparatieresistance" : soil.UseParatieResistance = (d <> 0)
                        Case "n60" : soil.N60 = d
                        Case "d50" : soil.D50 = d
                        Case "dr" : soil.DR = d
                        Case "sveff" : soil.SVeff = d
                        Case "svtot" : soil.SVtot = d
                        Case "piindex" : soil.PIindex = d
                        Case "frcv" : soil.FRcv = d
                        Case "frpeak" : soil.FRpeak = d
                        Case "ocr" : soil.OCR = d
                        Case "pl" : soil.PL = d


                        Case "ks_nails" : soil.Ks_Nails = d
                        Case "bondnails" : soil.BondNails = d
                        Case "qbearingult" : soil.qBearingULT = d

                        Case "py_model" : soil.PYmodel = CInt(d)
                        Case "percentfines" : soil.PercentFines = d
                        Case "wellgradedpercent" : soil.WellGradedPercent = d

                        ' The knownsoil key also ends up here on this pass and prints a warning,
                        ' although the first pass has already used it.
                        Case Else
                            Console.WriteLine($"Warning: Unrecognized numeric parameter '{varName}', skipping...")
                    End Select
                Else 'string
                    ' Name and description are taken from the command only when no catalogue soil
                    ' was loaded. When one was loaded, the catalogue name is kept even if an
                    ' explicit name is given.
                    If (iKnownSoil <= 0) Then
                        Select Case varName.ToLower()
                            Case "name" : soil.Name = Value
                            Case "description" : soil.Description = Value
                            Case Else
                                Console.WriteLine($"Warning: Unrecognized string parameter '{varName}', skipping...")
                        End Select
                    End If
                End If
            Next
            ' True only means the prefix matched. Unknown or unparsable keys do not make the
            ' command fail.
            Return True
        End Function


        'Return index of soil in List for requested NAME
        Public Shared Function ReturnSoilIndexFromName(ByRef L As List(Of Soil), ByRef NAME_TO_MATCH As String) As Integer
            Dim iRet As Integer = -1
            For tmp = 0 To L.Count - 1
                ' VB string comparison treats Nothing as equal to "", so soils with a missing name
                ' are skipped as well. An empty search name therefore never matches.
                If L(tmp).Name <> "" Then
                    ' The comparison ignores case, so "Clay" matches "clay". When several soils
                    ' share a name, the lowest index is returned.
                    If L(tmp).Name.ToLower = NAME_TO_MATCH.ToLower Then
                        Return tmp
                    End If
                End If
            Next
            ' -1 means not found. Callers must check for it before using the result to index the
            ' list.
            Return -1
        End Function


        'Return index of soil in List for requested TAG
        Public Shared Function ReturnSoilIndexFromTag(ByRef L As List(Of Soil), ByRef TAG_TO_MATCH As String) As Integer
            Dim iRet As Integer = -1
            For tmp = 0 To L.Count - 1
                ' Tags are matched the same way as names: entries with an empty or missing tag are
                ' skipped, case is ignored, and the first match wins.
                If L(tmp).TAG <> "" Then
                    If L(tmp).TAG.ToLower = TAG_TO_MATCH.ToLower Then
                        Return tmp
                    End If
                End If
            Next
            Return -1
        End Function

    End Class
End Module
End Namespace
