' Builds the multi-line caption that describes a wall in a drawing export, and returns it either
' as one string or split into a list of lines. RETURN_WallStringDXF assembles four blocks in a
' fixed order: a heading for the wall type, the section and material properties, an optional
' support-method line, and optional wall friction lines. Unit labels come from the project
' information when the unit switch is 2 or higher; otherwise US defaults are used.
' RETURN_WallStringListDXF calls it with the project's unit system and breaks the result on
' carriage returns.
Imports DEEPEX2014.MOD_PileDesign
Imports DEEPEX2014.MODGlobals
Imports DEEPEX2014.MOD_MainMenu
Imports DEEPEX2014.MOD_Algebra
Imports ElegantUI_SINGLEDOC
Imports DEEPEX2014.MOD_PileDesign.SoldierPileDesignGEt
Namespace DEEPEX2014
Partial Module MOD_DesignSections

    ''' <summary>
    ''' Reads the wall, the staging of DS for wall Windex at stage MyN, and the first design section
    ''' and concrete list of P3. The function itself assigns none of its ByRef parameters; all text
    ''' is built in locals.
    ''' </summary>
    Public Function RETURN_WallStringDXF(ByRef MyWL As Wall, ByRef DIV As String, ByRef MyU As Integer, ByRef MyI As ProjectInformation,
                                         ByRef ShowSupportMethodB As Boolean, ByRef DS As DesignSection, ByRef MyN As Integer, ByRef Windex As Integer, ByRef UseShortVersionB As Boolean, ByRef P3 As Project3D_Deep) As String
        ' ***************************************************************************************************************************
        ' * Purpouse: To create a string explaining the wall type and properties
        ' ***************************************************************************************************************************
        Dim DumSTR As String = ""
        Dim TL As String = ""
        Dim USxx As String = "in3"
        Dim UL As String = "ft"
        Dim UL2 As String = "in"
        Dim UFy As String = "ksi"
        Dim UgMat As String = ""
        Dim buf As String = ""
        Dim SaveDMB As Boolean ' 8.93
        Dim DMstr As String = ""

        ' The suffix comes from the size standard of P3's first design section, not from DS. A
        ' value of 1 gives a prime, as in labels such as Fy'Beam and Fc'; any other value gives k,
        ' as in FykBeam and Fck.
        SaveDMB = Not (P3.DesignSections(0).SizeStandard = 1)
        If SaveDMB = True Then DMstr = "k" Else DMstr = "'"


        ' Unit switches 0 and 1 keep the US labels. A switch of 2 or above takes the section
        ' modulus, stress and diameter units from the project information. UL2 is set only here,
        ' and it labels pile diameters and diaphragm dimensions further down.
        If MyU >= 2 Then
            USxx = MyI.UnitSxx
            UFy = MyI.UnitFy
            UL2 = MyI.UnitD
        End If

        ' First block: the heading is chosen by wall type 0 to 8. Any other type leaves the
        ' heading empty, so the text starts with a bare newline. The short version changes the
        ' headings of types 0, 1, 4, 5 and 7 only.
        Select Case MyWL.WallType
            Case Is = 0
                DumSTR = "Soldier pile & timber lagging"
                If UseShortVersionB Then
                    DumSTR = "Soldier Pile-Lagging"
                End If
                ' Concrete piles extend the soldier-pile heading. In the short version they
                ' replace the whole heading instead.
                If MyWL.UseReinforcement = True Or MyWL.UsePlainConcrete = True Then
                    If UseShortVersionB = False Then
                        If MyWL.UsePlainConcrete = False Then
                            DumSTR = DumSTR & ": Reinforced concrete piles"
                        Else
                            DumSTR = DumSTR & ": Plain concrete piles, soil mix."
                        End If
                    Else
                        If MyWL.UsePlainConcrete = False Then
                            DumSTR = "Reinf. Conc. Piles (lag.)"
                        Else
                            DumSTR = "Plain Conc. Piles (soil mix)"
                        End If
                    End If
                End If

            Case Is = 1
                DumSTR = "Steel sheet piling"
                If UseShortVersionB Then DumSTR = "Steel Sheets"

            Case Is = 2
                DumSTR = "Secant pile wall"
                If MyWL.UseReinforcement = True Or MyWL.UsePlainConcrete = True Then
                    If MyWL.UsePlainConcrete = False Then
                        DumSTR = DumSTR & ": Reinforced intesecting concrete piles (alternating)"
                    Else
                        DumSTR = DumSTR & ": Plain intesecting concrete piles, soil mix."
                    End If
                End If

            Case Is = 3
                DumSTR = "Tangent pile wall"
                If MyWL.UseReinforcement = True Or MyWL.UsePlainConcrete = True Then
                    If MyWL.UsePlainConcrete = False Then
                        DumSTR = DumSTR & ": Reinforced concrete piles"
                    Else
                        DumSTR = DumSTR & ": Plain concrete piles, soil mix."
                    End If
                End If

            Case Is = 4
                DumSTR = "Diaphragm wall (US: slurry wall)"
                If UseShortVersionB Then DumSTR = "Diaphragm"
                ' Class indexes 29 and 30 both turn the diaphragm heading into the T-wall heading,
                ' in full or short form.
                If MyWL.WallTypeClassIndex = 29 Then DumSTR = "T-Diaphragm wall (US: slurry wall)"
                If UseShortVersionB Then
                    If MyWL.WallTypeClassIndex = 29 Then DumSTR = "T-Diaphragm"
                End If
                If MyWL.WallTypeClassIndex = 30 Then DumSTR = "T-Diaphragm wall (US: slurry wall)"
                If UseShortVersionB Then
                    If MyWL.WallTypeClassIndex = 30 Then DumSTR = "T-Diaphragm"
                End If

            Case Is = 5
                DumSTR = "Soldier pile and tremied concrete (SPTC) wall"
                If UseShortVersionB Then DumSTR = "SPTC Wall"

            Case Is = 6
                DumSTR = "Custom"
            Case Is = 7
                DumSTR = "Gravity Retaining Wall"
                If UseShortVersionB Then DumSTR = "Gravity"
            Case Is = 8
                DumSTR = "Combined sheet pile wall"
        End Select


        ' TL and UL are reset here as unit labels for the property block. TL is reused later for
        ' the support text, after these property lines have been built.
        TL = "in3" : UL = "ft" : UgMat = "kcf" : UFy = "ksi"
        If MyU >= 2 Then TL = MyI.UnitSxx : UL = MyI.UnitL : UFy = MyI.UnitFy : UgMat = MyI.UnitgMat
        DumSTR = DumSTR & vbNewLine

        ' Language 1 uses the Wel label in place of Sxx=.
        Dim SxxStr As String = "Sxx= "
        If LangNumber = 1 Then
            SxxStr = "Wel"
        End If
        ' Second block: section and material properties for each wall type, with most values
        ' rounded to 2 decimals. For example, a steel soldier pile with Sxx 56.537, spacing 8 and
        ' US units gives "Pile: DES, Sxx= 56.54 in3, @8 ft O.C.", followed by a new line with the
        ' beam yield stress.
        Select Case MyWL.WallType
            Case Is = 0
                If MyWL.UseReinforcement = False Then
                    DumSTR = DumSTR &
                            "Pile: " & MyWL.Beam.DES & ", " & SxxStr & Math.Round(MyWL.Beam.Sxx, 2) & " " & TL & ", @" & Math.Round(MyWL.S, 2) & " " & UL & " O.C." & vbNewLine &
                            "Fy" & DMstr & "Beam = " & Math.Round(MyWL.FySteel, 2) & " " & UFy

                Else
                    ' Reinforced piles print the diameter H, then the count and bar name of the
                    ' first top rebar set of the first diaphragm. Plain concrete piles print no
                    ' rebars; they print FcTP as a percentage of Fc instead.
                    If MyWL.UsePlainConcrete = False Then
                        DumSTR = DumSTR &
                            "Pile Diam: " & Math.Round(MyWL.Diaphragm(0).H, 2) & " " & UL2 & ", " & Math.Round(MyWL.Diaphragm(0).RStop(0).N, 2) & " Rebars " & MyWL.Diaphragm(0).RStop(0).R.Name & ", @" & Math.Round(MyWL.S, 2) & " " & UL & " O.C." & vbNewLine &
                            "Fy" & DMstr & "Rebars = " & Math.Round(MyWL.FyRebar, 2) & " " & UFy & ", Fc" & DMstr & "= " & Math.Round(MyWL.Fc, 2) & UFy

                    Else
                        DumSTR = DumSTR &
                            "Pile Diam: " & Math.Round(MyWL.Diaphragm(0).H, 2) & " " & UL2 & ", @" & Math.Round(MyWL.S, 2) & " " & UL & " O.C." & vbNewLine &
                            "Ft" & DMstr & " = " & Math.Round(MyWL.FcTP, 2) & "% of Fc" & DMstr & ", Fc" & DMstr & "= " & Math.Round(MyWL.Fc, 2) & UFy
                    End If
                End If



            Case Is = 1
                DumSTR = DumSTR &
                        "DES: " & MyWL.Sheet.Designation & ", " & SxxStr & Math.Round(MyWL.Sheet.Sxx, 2) & " " & TL & "/" & UL & vbNewLine &
                        "Fy" & DMstr & "Sheet = " & Math.Round(MyWL.FySteel, 2) & " " & UFy

            Case Is = 2
                If MyWL.UseReinforcement = False Then
                    DumSTR = DumSTR &
                            "Pile: " & MyWL.Beam.DES & ", " & SxxStr & Math.Round(MyWL.Beam.Sxx, 2) & " " & TL & ", @" & Math.Round(MyWL.S, 2) & " " & UL & " O.C." & vbNewLine &
                            "Fy" & DMstr & "Beam = " & Math.Round(MyWL.FySteel, 2) & " " & UFy & ", Fc" & DMstr & "= " & Math.Round(MyWL.Fc, 2) & UFy
                    ' A negative material index means the unreinforced piles have no separate
                    ' concrete. Otherwise their strength is read from P3's concrete list at that
                    ' index and added on its own line.
                    If MyWL.UnreinforcedConcMatIndex >= 0 Then DumSTR = DumSTR & vbNewLine & "Unreinforced piles Fc' = " & Math.Round(P3.Concrete(MyWL.UnreinforcedConcMatIndex).Fc, 2) & UFy

                Else
                    If MyWL.UsePlainConcrete = False Then
                        DumSTR = DumSTR &
                            "Pile Diam: " & Math.Round(MyWL.Diaphragm(0).H, 2) & " " & UL2 & ", " & Math.Round(MyWL.Diaphragm(0).RStop(0).N, 2) & " Rebars " & MyWL.Diaphragm(0).RStop(0).R.Name & ", @" & Math.Round(MyWL.S, 2) & " " & UL & " O.C." & vbNewLine &
                            "Fy" & DMstr & "Rebars = " & Math.Round(MyWL.FyRebar, 2) & " " & UFy & ", Fc" & DMstr & "= " & Math.Round(MyWL.Fc, 2) & UFy
                        If MyWL.UnreinforcedConcMatIndex >= 0 Then DumSTR = DumSTR & vbNewLine & "Unreinforced piles Fc' = " & Math.Round(P3.Concrete(MyWL.UnreinforcedConcMatIndex).Fc, 2) & UFy
                    Else
                        DumSTR = DumSTR &
                            "Pile Diam: " & Math.Round(MyWL.Diaphragm(0).H, 2) & " " & UL2 & ", @" & Math.Round(MyWL.S, 2) & " " & UL & " O.C." & vbNewLine &
                            "Ft" & DMstr & " = " & Math.Round(MyWL.FcTP, 2) & "% of Fc" & DMstr & ", Fc" & DMstr & "= " & Math.Round(MyWL.Fc, 2) & UFy
                    End If
                End If

            Case Is = 3
                If MyWL.UseReinforcement = False Then
                    DumSTR = DumSTR &
                            "Pile: " & MyWL.Beam.DES & ", " & SxxStr & Math.Round(MyWL.Beam.Sxx, 2) & " " & TL & ", @" & Math.Round(MyWL.S, 2) & " " & UL & " O.C." & vbNewLine &
                            "Fy" & DMstr & "Beam = " & Math.Round(MyWL.FySteel, 2) & " " & UFy & ", Fc" & DMstr & "= " & Math.Round(MyWL.Fc, 2) & UFy
                Else
                    If MyWL.UsePlainConcrete = False Then
                        DumSTR = DumSTR &
                            "Pile Diam: " & Math.Round(MyWL.Diaphragm(0).H, 2) & " " & UL2 & ", " & Math.Round(MyWL.Diaphragm(0).RStop(0).N, 2) & " Rebars " & MyWL.Diaphragm(0).RStop(0).R.Name & ", @" & Math.Round(MyWL.S, 2) & " " & UL & " O.C." & vbNewLine &
                            "Fy" & DMstr & "Rebars = " & Math.Round(MyWL.FyRebar, 2) & " " & UFy & ", Fc" & DMstr & "= " & Math.Round(MyWL.Fc, 2) & UFy

                    Else
                        DumSTR = DumSTR &
                            "Pile Diam: " & Math.Round(MyWL.Diaphragm(0).H, 2) & " " & UL2 & ", @" & Math.Round(MyWL.S, 2) & " " & UL & " O.C." & vbNewLine &
                            "Ft" & DMstr & " = " & Math.Round(MyWL.FcTP, 2) & "% of Fc" & DMstr & ", Fc" & DMstr & "= " & Math.Round(MyWL.Fc, 2) & UFy
                    End If
                End If

            ' Diaphragm walls list the thickness, the first top rebar set as L-bars and the first
            ' bottom rebar set as R-bars, per spacing S. The short version drops the word Rebars
            ' from both labels.
            Case Is = 4
                If Not UseShortVersionB Then
                    DumSTR = DumSTR &
                    "Thick: " & Math.Round(MyWL.Diaphragm(0).H, 2) & " " & UL2 & ", " & Math.Round(MyWL.Diaphragm(0).RStop(0).N, 2) & " L-Rebars " & MyWL.Diaphragm(0).RStop(0).R.Name & ", " & Math.Round(MyWL.Diaphragm(0).RSbot(0).N, 2) & " R-Rebars " & MyWL.Diaphragm(0).RSbot(0).R.Name & "/" & Math.Round(MyWL.S, 2) & " " & UL & vbNewLine
                    ' T-wall classes 29 and 30 add a line with the flange width, flange thickness
                    ' and web thickness, all in diameter units.
                    If MyWL.WallTypeClassIndex = 29 Or MyWL.WallTypeClassIndex = 30 Then DumSTR = DumSTR & "Bf= " & Math.Round(MyWL.Diaphragm(0).Bf, 2) & " " & UL2 & ", Tf= " & Math.Round(MyWL.Diaphragm(0).Tf, 2) & " " & UL2 & ", Tw= " & Math.Round(MyWL.Diaphragm(0).Tw, 2) & " " & UL2 & vbNewLine
                    DumSTR = DumSTR &
                            "Fy" & DMstr & "Rebars = " & Math.Round(MyWL.FyRebar, 2) & " " & UFy & ", Fc" & DMstr & "= " & Math.Round(MyWL.Fc, 2) & UFy

                Else
                    DumSTR = DumSTR &
                    "Thick: " & Math.Round(MyWL.Diaphragm(0).H, 2) & " " & UL2 & ", " & Math.Round(MyWL.Diaphragm(0).RStop(0).N, 2) & " L-" & MyWL.Diaphragm(0).RStop(0).R.Name & ", " & Math.Round(MyWL.Diaphragm(0).RSbot(0).N, 2) & " R-" & MyWL.Diaphragm(0).RSbot(0).R.Name & "/" & Math.Round(MyWL.S, 2) & " " & UL & vbNewLine
                    If MyWL.WallTypeClassIndex = 29 Or MyWL.WallTypeClassIndex = 30 Then
                        DumSTR = DumSTR & "Bf= " & Math.Round(MyWL.Diaphragm(0).Bf, 2) & " " & UL2 & ", Tf= " & Math.Round(MyWL.Diaphragm(0).Tf, 2) & " " & UL2 & ", Tw= " & Math.Round(MyWL.Diaphragm(0).Tw, 2) & " " & UL2 & vbNewLine
                    End If

                    DumSTR = DumSTR &
                            "Fy" & DMstr & "Rebars = " & Math.Round(MyWL.FyRebar, 2) & " " & UFy & ", Fc" & DMstr & "= " & Math.Round(MyWL.Fc, 2) & UFy

                End If
            Case Is = 5
                DumSTR = DumSTR &
                    "Pile: " & MyWL.Beam.DES & ", " & SxxStr & Math.Round(MyWL.Beam.Sxx, 2) & " " & TL & ", @" & Math.Round(MyWL.S, 2) & " " & UL & " O.C." & vbNewLine &
                    "Fy" & DMstr & "Beam = " & Math.Round(MyWL.FySteel, 2) & " " & UFy & ", Fc" & DMstr & "= " & Math.Round(MyWL.Fc, 2) & UFy

            ' Custom walls add no property lines, so the text ends with the newline after the
            ' heading.
            Case Is = 6
            Case Is = 7
                ' Concrete density is rounded to 3 decimals, unlike the other values, and uses the
                ' material unit label.
                DumSTR = DumSTR &
                    "Concrete density: " & Math.Round(MyWL.gConc, 3) & " " & UgMat & ", Fy" & DMstr & "Rebars = " & Math.Round(MyWL.FyRebar, 2) & " " & UFy & ", Fc" & DMstr & "= " & Math.Round(MyWL.Fc, 2) & UFy 'REFER TO AaSHTO 13.5.4.2, P.692
            Case Is = 8
                ' Beam type 0 is an H-pile, prefixed with 2x when a double channel is used. Beam
                ' type 1 is a pipe pile. Any other beam type prints no pile line but still prints
                ' the yield stress.
                If MyWL.Beam.Type = 0 Then
                    If MyWL.UseDoubleChannel = False Then
                        DumSTR = DumSTR &
                                 "H-Pile: " & MyWL.Beam.DES & ", Sheets: " & MyWL.Sheet.Designation & " @" & Math.Round(MyWL.S, 2) & " " & UL & " O.C." & vbNewLine
                    Else
                        DumSTR = DumSTR &
                            "H-Pile: 2x" & MyWL.Beam.DES & ", Sheets: " & MyWL.Sheet.Designation & " @" & Math.Round(MyWL.S, 2) & " " & UL & " O.C." & vbNewLine

                    End If
                ElseIf MyWL.Beam.Type = 1 Then
                    DumSTR = DumSTR &
                            "Pipe pile: " & MyWL.Beam.DES & ", Sheets: " & MyWL.Sheet.Designation & " @" & Math.Round(MyWL.S, 2) & " " & UL & " O.C." & vbNewLine
                End If
                DumSTR = DumSTR &
                         "Fy" & DMstr & "Beam = " & Math.Round(MyWL.FySteel, 2) & " " & UFy
        End Select

        ' Third block, shown only when it is requested and the section uses the conventional
        ' method. GetActiveSupportsOnWall returns a negative, zero or positive kind. If it throws,
        ' the kind is set to -1, which is handled as the cantilever case.
        If ShowSupportMethodB = True And DS.UseConventional = True Then
            Dim ActSupInd() As Int32
            Dim SupKind As Int32

            Dim SupMsg As String = ""
            Dim SupMsg2 As String = ""
            Try
                SupKind = GetActiveSupportsOnWall(Windex, MyN, DS.Supports, ActSupInd)
            Catch ex As Exception
                SupKind = -1
            End Try

            If SupKind < 0 Then
                TL = "Cantilever: "
                ' Free-earth cantilevers may add the CALTRANS fixity depth percentage, rounded to
                ' 1 decimal, and the Rowe moment reduction note. All other cantilevers are
                ' labelled fixed earth.
                If DS.Staging(Windex).S(MyN).FreeEarth = True Then
                    If DS.Staging(Windex).S(MyN).CALTRANS_Settings.UseCantileverDeflectionMethod = True Then SupMsg = "(CALTRANS - D_Fix=" & Math.Round(DS.Staging(Windex).S(MyN).CALTRANS_Settings.DoFixDepthPercent, 1) & "%)"

                    SupMsg2 = ""
                    If DS.Staging(Windex).S(MyN).UseRowesMomentReduction = True Then SupMsg2 = " & Rowe's M reductions"
                    TL = TL & " Free earth" & SupMsg & SupMsg2 & vbNewLine
                Else
                    TL = TL & " Fixed earth" & vbNewLine
                End If
            Else
                If SupKind > 0 Then
                    TL = "Supports: "

                    ' Multi_DistributeF switches each analysis label to its tributary variant.
                    ' Analysis types outside 0 to 4 leave "Supports: " with no label and no
                    ' newline.
                    If DS.Staging(Windex).S(MyN).Multi_DistributeF = False Then
                        Select Case DS.Staging(Windex).S(MyN).WallBeamAnalysisType
                            Case Is = 0
                                TL = TL & "Beam analysis" & vbNewLine
                            Case Is = 1
                                TL = TL & "FHWA Simple span beam analysis" & vbNewLine
                            Case Is = 2
                                TL = TL & "Simple spans with neg. moments" & vbNewLine
                            Case Is = 3
                                TL = TL & "California Trench Manual 2011" & vbNewLine
                            Case Is = 4
                                TL = TL & "WMATA ACM 2015" & vbNewLine
                        End Select
                    Else
                        Select Case DS.Staging(Windex).S(MyN).WallBeamAnalysisType
                            Case Is = 0
                                TL = TL & "Tributary heights" & vbNewLine
                            Case Is = 1
                                TL = TL & "FHWA Simple span beam - tributary" & vbNewLine
                            Case Is = 2
                                TL = TL & "Simple span neg. moment - tributary" & vbNewLine
                            Case Is = 3
                                TL = TL & "California Trench Man.11 - tributary" & vbNewLine
                            Case Is = 4
                                TL = TL & "WMATA ACM 2015" & vbNewLine
                        End Select
                    End If
                End If

                ' Kind 0 replaces the text with "Free earth". When the CALTRANS setting is on, it
                ' also gets the fixity percentage after a colon.
                If SupKind = 0 Then TL = "Free earth"
                If DS.Staging(Windex).S(MyN).CALTRANS_Settings.UseCantileverDeflectionMethod = True And SupKind = 0 Then
                    SupMsg = ": CALTRANS - D_Fix=" & Math.Round(DS.Staging(Windex).S(MyN).CALTRANS_Settings.DoFixDepthPercent, 1) & "%"
                End If
                ' Text without a trailing newline gets SupMsg and a newline here; this covers kind
                ' 0 and unlisted analysis types. SupMsg is still empty unless it was set just
                ' above.
                If Not TL.EndsWith(vbNewLine) Then TL = TL & SupMsg & vbNewLine
            End If


            ' The leading newline ends the last property line, which has no newline of its own for
            ' most wall types.
            TL = vbNewLine & TL


        Else
            ' Without the support block, TL is only the line break that comes before the friction
            ' lines.
            TL = vbNewLine
        End If

        Dim sFRP, sFRA As String ' 25.0.0.2
        sFRP = ""
        sFRA = ""
        Dim HasW, Hasa As Boolean
        HasW = False
        Hasa = False
        ' Fourth block: wall friction is printed when UseWallFRP or UseWallFRA is set for this
        ' stage. The drive-side line also requires UseWallFRA.
        If DS.Staging(Windex).S(MyN).UseWallFRP = True Or DS.Staging(Windex).S(MyN).UseWallFRA = True Then
            HasW = True
            If DS.Staging(Windex).S(MyN).UseWallFRA = True Then Hasa = True
        End If
        If HasW = True Then
            ' Friction type 0 prints zero, type 1 prints a percentage of phi, and type 2 prints
            ' degrees. Values use 3 decimals and are read from the staged wall, not from MyWL. For
            ' example, type 1 with DFRP 66.667 prints 66.667% followed by the GREEK_PHI symbol.
            Select Case DS.Staging(Windex).MyWall.DFrictionType
                Case Is = 0 : sFRP = "Wall " & GREEK_DELTA & "= 0 deg" & vbNewLine
                Case Is = 1 : sFRP = "Wall " & GREEK_DELTA & "= " & Math.Round(DS.Staging(Windex).MyWall.DFRP, 3) & "% " & GREEK_PHI & vbNewLine
                Case Is = 2 : sFRP = "Wall " & GREEK_DELTA & "= " & Math.Round(DS.Staging(Windex).MyWall.DFR, 3) & "deg" & vbNewLine
            End Select
            ' A separate drive-side delta is printed only when the staged wall opts for a
            ' different active delta and UseWallFRA is set. It reads DFR_AP for the percentage
            ' form and DFR_A for degrees.
            If DS.Staging(Windex).MyWall.OptUseDifferentActiveDelta = True And Hasa = True Then
                Select Case DS.Staging(Windex).MyWall.DFrictionType
                    Case Is = 0 : sFRA = "Wall " & GREEK_DELTA & ".drive= 0 deg" & vbNewLine
                    Case Is = 1 : sFRA = "Wall " & GREEK_DELTA & ".drive= " & Math.Round(DS.Staging(Windex).MyWall.DFR_AP, 3) & "% " & GREEK_PHI & vbNewLine
                    Case Is = 2 : sFRA = "Wall " & GREEK_DELTA & ".drive= " & Math.Round(DS.Staging(Windex).MyWall.DFR_A, 3) & " deg" & vbNewLine
                End Select
            End If
        End If


        ' The blocks are joined in a fixed order: heading, properties, support text, friction,
        ' then drive-side friction.
        Return buf & DumSTR & TL & sFRP & sFRA

    End Function

    'Returns the list of text lines used on the DXF
    Public Function RETURN_WallStringListDXF(ByRef MyWL As Wall, ByRef MyI As ProjectInformation,
                                             ByRef ShowSupportMethodB As Boolean, ByRef DS As DesignSection, ByRef MyN As Integer, ByRef Windex As Integer, ByRef UseShortVersionB As Boolean, ByRef P3 As Project3D_Deep) As List(Of String)
        Dim DIV As String = vbNewLine
        Dim DumSTR As String
        ' The project's own unit system is passed as the unit switch, so the labels follow the
        ' project settings. DIV is vbNewLine.
        DumSTR = RETURN_WallStringDXF(MyWL, DIV, MyI.UnitSystem, MyI, ShowSupportMethodB, DS, MyN, Windex, UseShortVersionB, P3)
        Dim DumLSTR As New List(Of String) 'DumLSTR are the splitted lines to add them upwards in the DXF. 
        ' Splitting on the carriage return alone leaves the line feed of each vbNewLine at the
        ' start of the next entry. For example, A CRLF B gives the entries A and LF+B. Text that
        ' ends in a newline gives a last entry that holds only that line feed.
        Dim Arr As String() = DumSTR.Split(vbCr)
        If Arr IsNot Nothing Then
            Dim i As Integer
            ' Entries are copied in their original order, with the heading line first.
            For i = 0 To Arr.GetUpperBound(0)
                DumLSTR.Add(Arr(i))
            Next i
        End If
        Return DumLSTR
    End Function

   
End Module
End Namespace
