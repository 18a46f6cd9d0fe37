' Builds the multi-line text that describes one wall in a design section, as a single string for
' display. A first Select Case on the wall type writes a heading, and a second one on the same
' type appends the section and material lines. Branches after that add the support method, wall
' friction and the continuation elevation. Each part is kept in its own local string and joined
' only at the return. The text depends on the passed design section and 3D project, on the step
' picked by Windex and MyN, and on module-level settings such as Show_WallSpacings, LangNumber,
' Project3D, GFRP_Materials and TimberCodes.
Imports DEEPEX2014.MOD_Walls

Namespace DEEPEX2014
Partial Module MOD_DesignSections


    ''' <summary>
    ''' Returns the wall's label and description with no side effects on the passed objects in the
    ''' code shown. DIV is appended to the wall name. MyU decides whether the project's unit labels
    ''' replace the defaults. Windex and MyN pick DS.Staging(Windex).S(MyN), whose flags drive the
    ''' timber, support and friction text. MyWinstFR, when supplied, is used for the friction text
    ''' in place of the step's own wall. With UseShortVersionB set, most headings are replaced by
    ''' shorter forms.
    ''' </summary>
    Public Function RETURN_WallString(ByRef MyWL As Wall, ByRef DIV As String, ByRef MyU As Integer,
                                      ByRef MyI As MODprojectInfo.ProjectInformation,
                                      ByRef ShowSupportMethodB As Boolean, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MyN As Integer,
                                      ByRef Windex As Integer, ByRef UseShortVersionB As Boolean,
                                      ByRef P3 As MOD_3D_Project.Project3D_Deep,
                                Optional MyWinstFR As MOD_WallTemplate.WallInstance = Nothing) As String
        Dim MyStr As String = ""
        Dim WName As String = ""
        Dim USizeX As String = "in3"
        Dim UnitStress As String = "ksi"
        Dim UnitLength As String = "in"
        ' Filled by GetActiveSupportsOnWall in the support block; the function reads only the
        ' returned count, not the indices.
        Dim SupportsIndex() As Integer
        Dim SupportsString As String = ""
        Dim SheetFyString As String = ""

        ' Reads DesignSections(0) of the 3D project, so at least one design section must exist
        ' there or this line fails before any text is built.
        Dim LimitPileStrengthsToSoilStrength As Boolean = False
        If P3.DesignSections(0).SizeStandard <> 1 Then
            LimitPileStrengthsToSoilStrength = True
        End If
        ' The suffix goes after every strength symbol below (Fy, Fc, Ft, Fb). A SizeStandard of 1
        ' gives an apostrophe, e.g. "Fc'= 4"; any other value gives "k", e.g. "Fck= 4".
        If LimitPileStrengthsToSoilStrength Then
            SheetFyString = "k"
        Else
            SheetFyString = "'"
        End If

        ' Values of MyU below 2 keep the inch and ksi defaults. UnitStress is later reset from MyI
        ' regardless of MyU, so only UnitLength keeps this choice for the lines below.
        If MyU >= 2 Then
            USizeX = MyI.UnitSxx
            UnitStress = MyI.UnitFy
            UnitLength = MyI.UnitD
        End If

        ' The name and DIV are joined with one space and are followed directly by the heading,
        ' with no separator added here.
        WName = MyWL.Name & " " & DIV
        ' First pass over the wall type: writes the heading only. Section properties come in the
        ' second Select Case further down, after a line break.
        Select Case MyWL.WallType
            Case WallType_Class.SoldierPile
                MyStr = "Soldier pile & timber lagging"
                If UseShortVersionB Then
                    MyStr = "Soldier Pile-Lagging"
                End If
                ' Timber piles always get the timber suffix. Other soldier piles get a suffix only
                ' when reinforced, so a plain steel soldier pile keeps the bare heading.
                If MyWL.WallTypeClassIndex = WallTypeClass.TYPE_SP_TimberPile Or MyWL.WallTypeClassIndex = WallTypeClass.TYPE_SP_TimberRect Then
                    MyStr &= ": Timber piles"
                Else
                    If MyWL.UseReinforcement Then
                        ' The long form appends to the heading, while the short form replaces the
                        ' heading completely. For example, a short reinforced pile reads "Reinf.
                        ' Conc. Piles (lag.)" rather than "Soldier Pile-Lagging: ...".
                        If UseShortVersionB = False Then
                            If MyWL.UsePlainConcrete = False Then
                                MyStr &= ": Reinforced concrete piles"
                            Else
                                MyStr &= ": Plain concrete piles, soil mix."
                            End If
                        Else
                            If MyWL.UsePlainConcrete = False Then
                                MyStr = "Reinf. Conc. Piles (lag.)"
                            Else
                                MyStr = "Plain Conc. Piles (soil mix)"
                            End If
                        End If
                    End If
                End If
            Case WallType_Class.SteelSheetPiling
                MyStr = "Steel sheet piling"
                If UseShortVersionB Then
                    MyStr = "Steel Sheets"
                End If
            Case WallType_Class.SecantPileWall
                MyStr = "Secant pile wall"
                If MyWL.UseReinforcement = True Then
                    If MyWL.UsePlainConcrete = False Then
                        MyStr &= ": Reinforced intesecting concrete piles (alternating)"
                    Else
                        MyStr &= ": Plain intesecting concrete piles, soil mix."
                    End If
                End If
            Case WallType_Class.TangentPileWall
                MyStr = "Tangent pile wall"
                If MyWL.UseReinforcement = True Then
                    If MyWL.UsePlainConcrete = False Then
                        MyStr &= ": Reinforced concrete piles"
                    Else
                        MyStr &= ": Plain concrete piles, soil mix."
                    End If
                End If
            Case WallType_Class.DiaphragmWall
                MyStr = "Diaphragm wall (US: slurry wall)"
                If UseShortVersionB Then
                    MyStr = "Diaphragm"
                End If
                ' Both T-section class indices replace whatever heading was set above with the
                ' same T-diaphragm label. Short mode still applies.
                If MyWL.WallTypeClassIndex = WallTypeClass.TYPE_Diaphragm_Tsection Then
                    MyStr = "T-Diaphragm wall (US: slurry wall)"
                    If UseShortVersionB Then
                        MyStr = "T-Diaphragm"
                    End If
                End If
                If MyWL.WallTypeClassIndex = WallTypeClass.TYPE_Diaphragm_TsectionInverted Then
                    MyStr = "T-Diaphragm wall (US: slurry wall)"
                    If UseShortVersionB Then
                        MyStr = "T-Diaphragm"
                    End If
                End If
            Case WallType_Class.SoldierPileAndTremieCon
                MyStr = "Soldier pile and tremied concrete (SPTC) wall"
                If UseShortVersionB Then
                    MyStr = "SPTC Wall"
                End If
            Case WallType_Class.Custom_WallType
                MyStr = "Custom"
            Case WallType_Class.GravityRetainingWall
                MyStr = "Gravity Retaining Wall"
                If UseShortVersionB Then
                    MyStr = "Gravity"
                End If
            Case WallType_Class.CombinedSheetPiling
                MyStr = "Combined sheet pile wall"
            Case WallType_Class.BoxSteelSheetPiling
                MyStr = "Box steel sheet piling"
                If UseShortVersionB Then
                    MyStr = "Box sheets"
                End If
            Case WallType_Class.TimberSheetPile
                MyStr = "Timber sheet pile"
                ' Within the timber sheet pile type, the steel plate class index swaps the
                ' heading. The details block below uses the same test to show steel strength
                ' instead of timber.
                If MyWL.WallTypeClassIndex = WallTypeClass.TYPE_STEELPLATE Then
                    MyStr = "Steel plate"
                End If
            Case WallType_Class.VinylSheetPiling
                MyStr = "Vinyl sheet piling"
                If UseShortVersionB Then
                    MyStr = "Vinyl Sheets"
                End If
            Case WallType_Class.Corrugated_Sheet
                MyStr = "Corrugated sheet/plate"
                If UseShortVersionB Then
                    MyStr = "Corrugated sheet"
                End If
        End Select

        ' A global display flag adds the three spacing values, each rounded to three decimals, to
        ' the end of the heading line.
        If MOD_DrawDeepEX2D.Show_WallSpacings Then
            MyStr &= ": S.act = " & Math.Round(MyWL.Sact, 3) & ", S.pass= " & Math.Round(MyWL.Spass, 3) & ", S.water= " & Math.Round(MyWL.Swater, 3)
        End If

        Dim USizeA As String = MyI.UnitSxx
        Dim UnitLbeam As String = MyI.UnitL
        Dim UnitG As String = MyI.UnitgMat

        ' The stress unit is reset from MyI here whatever MyU was, so every stress value below is
        ' labelled with the project's Fy unit.
        UnitStress = MyI.UnitFy

        ' Ends the heading line so that the section details always begin on a new line.
        MyStr &= (vbCrLf)
        Dim SxxText As String = "Sxx= "
        Dim ZpltText As String = "Zxx"
        ' LangNumber 1 switches the modulus labels to the elastic and plastic W notation. The
        ' default elastic label carries its own "= ", and the alternate does not.
        If LangNumber = 1 Then
            SxxText = "Wel"
            ZpltText = "Wpl"
        End If
        ' Second pass over the same wall type. Each case appends one to three lines of section and
        ' material data, and most cases end the last line without a line break.
        Select Case MyWL.WallType
            Case WallType_Class.SoldierPile
                ' Timber piles take the width from W and the strength from the project timber
                ' table at TimberMatIndex, so that index must be valid.
                If MyWL.WallTypeClassIndex = WallTypeClass.TYPE_SP_TimberPile Then
                    MyStr &= "Pile Diam: " & Math.Round(MyWL.W, 3) & " " & MyI.UnitL & ", @" & Math.Round(MyWL.S, 2) & " " & UnitLbeam & " O.C." & vbCrLf
                    MyStr &= "Fb" & SheetFyString & ".timber = " & Math.Round(P3.Timber(MyWL.TimberMatIndex).Fb, 2) & " " & UnitStress
                ElseIf MyWL.WallTypeClassIndex = WallTypeClass.TYPE_SP_TimberRect Then
                    MyStr &= "Pile Rect: " & Math.Round(MyWL.W, 3) & " " & MyI.UnitL & ", @" & Math.Round(MyWL.S, 2) & " " & UnitLbeam & " O.C." & vbCrLf
                    MyStr &= "Fb" & SheetFyString & ".timber = " & Math.Round(P3.Timber(MyWL.TimberMatIndex).Fb, 2) & " " & UnitStress
                Else
                    If MyWL.UseReinforcement = False Then
                        Dim Dc As String = ""
                        ' Double channel piles get a "2x" prefix before the beam designation, e.g.
                        ' "Pile: 2xC12x30".
                        If MyWL.UseDoubleChannel Then
                            Dc = "2x"
                        End If
                        MyStr &= "Pile: " & Dc & MyWL.Beam.DES & ", " & SxxText & Math.Round(MyWL.Beam.Sxx, 2) & " " & USizeA & ", @" & Math.Round(MyWL.S, 2) & " " & UnitLbeam & " O.C." & vbCrLf
                        MyStr &= "Fy" & SheetFyString & "Beam = " & Math.Round(MyWL.FySteel, 2) & " " & UnitStress
                    Else   'reinforced concrete soldier pile
                        If MyWL.UsePlainConcrete = False Then
                            ' Reinforced concrete soldier piles read the section from
                            ' Diaphragm(0). PrestressType 0 writes the rebar lines and 1 writes
                            ' the prestress description. Any other value adds no reinforcement
                            ' text, but the fiber check below still runs.
                            Select Case MyWL.Diaphragm(0).PrestressType
                                Case 0 'not prestressed
                                    ' Without user rebars, the count and bar name come from
                                    ' RStop(0), so that array must hold at least one entry. With
                                    ' user rebars, only a "custom layout" note is written.
                                    If Not MyWL.Diaphragm(0).UseUserRebars Then
                                        MyStr &= "Pile Diam: " & Math.Round(MyWL.Diaphragm(0).H, 2) & " " & UnitLength & ", " & Math.Round(MyWL.Diaphragm(0).RStop(0).N, 2) & " Rebars " & MyWL.Diaphragm(0).RStop(0).R.Name & ", @" & Math.Round(MyWL.S, 2) & " " & UnitLbeam & " O.C." & vbCrLf
                                    Else
                                        MyStr &= "Pile Diam: " & Math.Round(MyWL.Diaphragm(0).H, 2) & " " & UnitLength & ", Custom rebar layout, @" & Math.Round(MyWL.S, 2) & " " & UnitLbeam & " O.C." & vbCrLf
                                    End If
                                    ' GFRP replaces the rebar yield line with the GFRP material
                                    ' name looked up in GFRP_Materials by GFRPmatIndex. The
                                    ' concrete strength is written in both cases.
                                    If MyWL.UseGFRP = False Then
                                        MyStr &= "Fy" & SheetFyString & "Rebars = " & Math.Round(MyWL.FyRebar, 2) & " " & UnitStress & ", Fc" & SheetFyString & "= " & Math.Round(MyWL.Fc, 2) & UnitStress
                                    Else
                                        MyStr &= "GFRP: " & GFRP_Materials(MyWL.GFRPmatIndex).Name & ", Fc" & SheetFyString & "= " & Math.Round(MyWL.Fc, 2) & UnitStress
                                    End If
                                Case 1 'prestressed
                                    ' For prestressed piles, Type 0 is written as a rectangle H x
                                    ' Bf with spacing. Every other Type is written as a diameter
                                    ' with no spacing.
                                    Select Case MyWL.Diaphragm(0).Type
                                        Case 0
                                            MyStr &= "Rect. pile: " & Math.Round(MyWL.Diaphragm(0).H, 2) & " " & UnitLength & "x" & Math.Round(MyWL.Diaphragm(0).Bf, 2) & UnitLength & ", @" & Math.Round(MyWL.S, 2) & " " & UnitLbeam & " O.C." & vbCrLf
                                        Case Else
                                            MyStr &= "Pile Diam: " & Math.Round(MyWL.Diaphragm(0).H, 2) & " " & UnitLength & vbCrLf
                                    End Select

                                    MyStr &= "Prestressed: Fc" & SheetFyString & "= " & Math.Round(MyWL.Fc, 2) & UnitStress & vbCrLf
                                    ' The prestress description is produced with DS.ProjectInfo
                                    ' rather than MyI, so its units follow the design section's
                                    ' project info.
                                    MyStr &= MyWL.Diaphragm(0).PRS.ReturnReinfDescribe(DS.ProjectInfo)

                            End Select
                            ' Fiber reinforcement text is added on its own line after the rebar or
                            ' prestress lines. It applies only to reinforced, non-plain piles.
                            If MyWL.Diaphragm(0).UseFiberReinforcement Then
                                MyStr &= (vbCrLf & WallStringFiberReinforcement(MyWL, MyI))
                            End If
                        Else
                            MyStr &= "Pile Diam: " & Math.Round(MyWL.Diaphragm(0).H, 2) & " " & UnitLength & ", @" & Math.Round(MyWL.S, 2) & " " & UnitLbeam & " O.C." & vbCrLf
                            ' Plain concrete mode 0 prints FcTP as a percent of Fc. Mode 1 prints
                            ' 0.6 times the ACI 318 tension strength. For example, a tension
                            ' result of 0.5 gives FtX = 0.3. Other modes add nothing after the
                            ' diameter line.
                            Select Case MyWL.PlainConcreteCodeMode
                                Case 0
                                    MyStr &= "Ft" & SheetFyString & " = " & Math.Round(MyWL.FcTP, 2) & "% of Fc" & SheetFyString & ", Fc" & SheetFyString & "= " & Math.Round(MyWL.Fc, 2) & UnitStress
                                Case 1
                                    Dim FtX As Double = 0.6 * RCsolver.ACI_318_fcTension(MyWL.Fc, MyI, Nothing)
                                    MyStr &= "ACI " & GREEK_PHI & "Ft=" & Math.Round(FtX, 2) & MyI.UnitFy & " , Fc" & SheetFyString & "= " & Math.Round(MyWL.Fc, 2) & UnitStress
                                Case Else
                            End Select
                        End If
                    End If
                End If
            Case WallType_Class.SteelSheetPiling
                ' The plastic modulus is shown only when the global Project3D flag is set. A Zxx
                ' of zero or less is written as "auto" instead of a number.
                If Project3D.UsePlasticSectionModulusForSheetPiles Then
                    If MyWL.Sheet.Zxx <= 0.0R Then
                        MyStr &= "DES: " & MyWL.Sheet.Designation & ", " & SxxText & Math.Round(MyWL.Sheet.Sxx, 2) & " " & USizeA & "/" & UnitLbeam & ", " & ZpltText & "= auto" & vbCrLf
                    Else
                        MyStr &= "DES: " & MyWL.Sheet.Designation & ", " & SxxText & Math.Round(MyWL.Sheet.Sxx, 2) & " " & USizeA & "/" & UnitLbeam & ", " & ZpltText & "= " & Math.Round(MyWL.Sheet.Zxx, 2) & " " & USizeA & "/" & UnitLbeam & vbCrLf
                    End If
                Else
                    MyStr &= "DES: " & MyWL.Sheet.Designation & ", " & SxxText & Math.Round(MyWL.Sheet.Sxx, 2) & " " & USizeA & "/" & UnitLbeam & vbCrLf
                End If
                ' The yield line follows the designation line for all three sheet variants.
                MyStr &= "Fy" & SheetFyString & "Sheet = " & Math.Round(MyWL.FySteel, 2) & " " & UnitStress

            Case WallType_Class.SecantPileWall
                If MyWL.UseReinforcement = False Then
                    Dim Dc As String = ""
                    If MyWL.UseDoubleChannel Then
                        Dc = "2x"
                    End If
                    MyStr &= "Pile: " & Dc & MyWL.Beam.DES & ", " & SxxText & Math.Round(MyWL.Beam.Sxx, 2) & " " & USizeA & ", @" & Math.Round(MyWL.S, 2) & " " & UnitLbeam & " O.C." & vbCrLf
                    MyStr &= "Fy" & SheetFyString & "Beam = " & Math.Round(MyWL.FySteel, 2) & " " & UnitStress & ", Fc" & SheetFyString & "= " & Math.Round(MyWL.Fc, 2) & UnitStress
                    '2023.05.03 - also display infor for unreinforced piles of secant wall:
                    If Not MyWL.UnreinforcedConcMatIndex < 0 Then
                        MyStr &= vbCrLf & "Unreinforced piles Fc' = " & Math.Round(P3.Concrete(MyWL.UnreinforcedConcMatIndex).Fc, 2) & UnitStress
                    End If
                Else
                    If Not MyWL.UsePlainConcrete Then
                        ' Mirrors the reinforced soldier pile text but has no prestress branch.
                        ' The unreinforced pile concrete line sits between the rebar lines and the
                        ' fiber text.
                        If MyWL.Diaphragm(0).UseUserRebars = False Then
                            MyStr &= "Pile Diam: " & Math.Round(MyWL.Diaphragm(0).H, 2) & " " & UnitLength & ", " & Math.Round(MyWL.Diaphragm(0).RStop(0).N, 2) & " Rebars " & MyWL.Diaphragm(0).RStop(0).R.Name & ", @" & Math.Round(MyWL.S, 2) & " " & UnitLbeam & " O.C." & vbCrLf
                        Else
                            MyStr &= "Pile Diam: " & Math.Round(MyWL.Diaphragm(0).H, 2) & " " & UnitLength & ", Custom rebar layout, @" & Math.Round(MyWL.S, 2) & " " & UnitLbeam & " O.C." & vbCrLf
                        End If
                        If MyWL.UseGFRP = False Then
                            MyStr &= "Fy" & SheetFyString & "Rebars = " & Math.Round(MyWL.FyRebar, 2) & " " & UnitStress & ", Fc" & SheetFyString & "= " & Math.Round(MyWL.Fc, 2) & UnitStress
                        Else
                            MyStr &= "GFRP: " & GFRP_Materials(MyWL.GFRPmatIndex).Name & ", Fc" & SheetFyString & "= " & Math.Round(MyWL.Fc, 2) & UnitStress
                        End If

                        '2023.05.03 - also display infor for unreinforced piles of secant wall:
                        If Not MyWL.UnreinforcedConcMatIndex < 0 Then
                            MyStr &= vbCrLf & "Unreinforced piles Fc' = " & Math.Round(P3.Concrete(MyWL.UnreinforcedConcMatIndex).Fc, 2) & UnitStress
                        End If

                        If MyWL.Diaphragm(0).UseFiberReinforcement Then
                            MyStr &= (vbCrLf & WallStringFiberReinforcement(MyWL, MyI))
                        End If
                    Else
                        MyStr &= "Pile Diam: " & Math.Round(MyWL.Diaphragm(0).H, 2) & " " & UnitLength & ", @" & Math.Round(MyWL.S, 2) & " " & UnitLbeam & " O.C." & vbCrLf
                        ' Same plain concrete handling as for soldier piles. Mode 0 prints a
                        ' percentage, mode 1 prints 0.6 times the ACI tension value, and other
                        ' modes print nothing.
                        Select Case MyWL.PlainConcreteCodeMode
                            Case 0
                                MyStr &= "Ft" & SheetFyString & " = " & Math.Round(MyWL.FcTP, 2) & "% of Fc" & SheetFyString & ", Fc" & SheetFyString & "= " & Math.Round(MyWL.Fc, 2) & UnitStress
                            Case 1
                                Dim FtX As Double = 0.6 * RCsolver.ACI_318_fcTension(MyWL.Fc, MyI, Nothing)
                                MyStr &= "ACI " & GREEK_PHI & "Ft=" & Math.Round(FtX, 2) & UnitStress & " , Fc" & SheetFyString & "= " & Math.Round(MyWL.Fc, 2) & UnitStress
                            Case Else
                        End Select
                    End If
                End If

            Case WallType_Class.TangentPileWall
                If MyWL.UseReinforcement = False Then
                    ' An unreinforced tangent pile shows the pile width W together with the steel
                    ' beam inserted in it. Both the width and the beam section are followed by the
                    ' spacing.
                    MyStr &= "Pile Diam: " & Math.Round(MyWL.W, 3) & " " & UnitLbeam & "+" & MyWL.Beam.DES & ", " & SxxText & Math.Round(MyWL.Beam.Sxx, 2) & " " & USizeA & ", @" & Math.Round(MyWL.S, 2) & " " & UnitLbeam & " O.C." & vbCrLf
                    MyStr &= "Fy" & SheetFyString & "Beam = " & Math.Round(MyWL.FySteel, 2) & " " & UnitStress & ", Fc" & SheetFyString & "= " & Math.Round(MyWL.Fc, 2) & UnitStress
                Else
                    If Not MyWL.UsePlainConcrete Then
                        ' Unlike the soldier and secant cases, this path always reads the bars
                        ' from RStop(0) and has no custom layout branch.
                        MyStr &= "Pile Diam: " & Math.Round(MyWL.Diaphragm(0).H, 2) & " " & UnitLength & ", " & Math.Round(MyWL.Diaphragm(0).RStop(0).N, 2) & " Rebars " & MyWL.Diaphragm(0).RStop(0).R.Name & ", @" & Math.Round(MyWL.S, 2) & " " & UnitLbeam & " O.C." & vbCrLf
                        If MyWL.UseGFRP = False Then
                            MyStr &= "Fy" & SheetFyString & "Rebars = " & Math.Round(MyWL.FyRebar, 2) & " " & UnitStress & ", Fc" & SheetFyString & "= " & Math.Round(MyWL.Fc, 2) & UnitStress
                        Else
                            MyStr &= "GFRP: " & GFRP_Materials(MyWL.GFRPmatIndex).Name & ", Fc" & SheetFyString & "= " & Math.Round(MyWL.Fc, 2) & UnitStress
                        End If
                        If MyWL.Diaphragm(0).UseFiberReinforcement Then
                            MyStr &= (vbCrLf & WallStringFiberReinforcement(MyWL, MyI))
                        End If
                    Else
                        MyStr &= "Pile Diam: " & Math.Round(MyWL.Diaphragm(0).H, 2) & " " & UnitLength & ", @" & Math.Round(MyWL.S, 2) & " " & UnitLbeam & " O.C." & vbCrLf
                        Select Case MyWL.PlainConcreteCodeMode
                            Case 0
                                MyStr &= "Ft" & SheetFyString & " = " & Math.Round(MyWL.FcTP, 2) & "% of Fc" & SheetFyString & ", Fc" & SheetFyString & "= " & Math.Round(MyWL.Fc, 2) & UnitStress
                            Case 1
                                Dim FtX As Double = 0.6 * RCsolver.ACI_318_fcTension(MyWL.Fc, MyI, Nothing)
                                MyStr &= "ACI " & GREEK_PHI & "Ft=" & Math.Round(FtX, 2) & UnitStress & " , Fc" & SheetFyString & "= " & Math.Round(MyWL.Fc, 2) & UnitStress
                            Case Else
                        End Select
                    End If
                End If
                ' Filler piles are written for both reinforced and unreinforced tangent walls. The
                ' size is Secant_EmptyPile_Size when marked different, otherwise the wall width W.
                If MyWL.HasFillerPile Then
                    If MyWL.Secant_EmptyPile_Different Then
                        MyStr &= vbCrLf & "Filler piles: " & Math.Round(MyWL.Secant_EmptyPile_Size, 3) & UnitLbeam
                    Else
                        MyStr &= vbCrLf & "Filler piles: " & Math.Round(MyWL.W, 3) & UnitLbeam
                    End If
                End If
            Case WallType_Class.DiaphragmWall

                ' The short and long versions append the same section lines from the same fields;
                ' the flag only changed the heading above.
                If Not UseShortVersionB Then
                    If MyWL.Diaphragm(0).UseUserRebars Then
                        MyStr &= "Thick: " & Math.Round(MyWL.Diaphragm(0).H, 2) & " " & UnitLength & ", Custom rebar layout /" & Math.Round(MyWL.S, 2) & " " & UnitLbeam & vbCrLf
                    Else
                        ' Two-layer walls list RStop(0) as L-rebars and RSbot(0) as R-rebars per
                        ' spacing. Single-layer walls show center bars only when the count is
                        ' above zero. Otherwise the thickness line simply ends.
                        If MyWL.Diaphragm(0).UseSingleLayer = False Then
                            MyStr &= "Thick: " & Math.Round(MyWL.Diaphragm(0).H, 2) & " " & UnitLength & ", " & Math.Round(MyWL.Diaphragm(0).RStop(0).N, 2) & " L-Rebars " & MyWL.Diaphragm(0).RStop(0).R.Name & ", " & Math.Round(MyWL.Diaphragm(0).RSbot(0).N, 2) & " R-Rebars " & MyWL.Diaphragm(0).RSbot(0).R.Name & "/" & Math.Round(MyWL.S, 2) & " " & UnitLbeam & vbCrLf
                        Else
                            MyStr &= "Thick: " & Math.Round(MyWL.Diaphragm(0).H, 2) & " " & UnitLength
                            If MyWL.Diaphragm(0).RStop(0).N > 0.0R Then
                                MyStr &= ", " & Math.Round(MyWL.Diaphragm(0).RStop(0).N, 2) & "  center bars " & MyWL.Diaphragm(0).RStop(0).R.Name & vbCrLf
                            Else
                                MyStr &= vbCrLf
                            End If
                        End If
                    End If

                    ' Either T-section class index adds flange width, flange thickness and web
                    ' thickness on a separate line.
                    If MyWL.WallTypeClassIndex = WallTypeClass.TYPE_Diaphragm_Tsection Or MyWL.WallTypeClassIndex = WallTypeClass.TYPE_Diaphragm_TsectionInverted Then
                        MyStr &= "Bf= " & Math.Round(MyWL.Diaphragm(0).Bf, 2) & " " & UnitLength & ", Tf= " & Math.Round(MyWL.Diaphragm(0).Tf, 2) & " " & UnitLength & ", Tw= " & Math.Round(MyWL.Diaphragm(0).Tw, 2) & " " & UnitLength & vbCrLf
                    End If
                    Select Case MyWL.Diaphragm(0).PrestressType
                        Case 0
                            If MyWL.UseGFRP = False Then
                                MyStr &= "Fy" & SheetFyString & "Rebars = " & Math.Round(MyWL.FyRebar, 2) & " " & UnitStress & ", Fc" & SheetFyString & "= " & Math.Round(MyWL.Fc, 2) & UnitStress
                            Else
                                MyStr &= "GFRP: " & GFRP_Materials(MyWL.GFRPmatIndex).Name & ", Fc" & SheetFyString & "= " & Math.Round(MyWL.Fc, 2) & UnitStress
                            End If
                        Case 1
                            MyStr &= "Prestressed: Fc" & SheetFyString & "= " & Math.Round(MyWL.Fc, 2) & UnitStress
                            ' Unlike the soldier pile path, the prestress description here is
                            ' followed by a line break.
                            MyStr &= MyWL.Diaphragm(0).PRS.ReturnReinfDescribe(DS.ProjectInfo) & vbCrLf
                        Case Else
                    End Select

                Else
                    If MyWL.Diaphragm(0).UseUserRebars Then
                        MyStr &= "Thick: " & Math.Round(MyWL.Diaphragm(0).H, 2) & " " & UnitLength & ", Custom rebar layout /" & Math.Round(MyWL.S, 2) & " " & UnitLbeam & vbCrLf
                    Else
                        If MyWL.Diaphragm(0).UseSingleLayer = False Then
                            MyStr &= "Thick: " & Math.Round(MyWL.Diaphragm(0).H, 2) & " " & UnitLength & ", " & Math.Round(MyWL.Diaphragm(0).RStop(0).N, 2) & " L-Rebars " & MyWL.Diaphragm(0).RStop(0).R.Name & ", " & Math.Round(MyWL.Diaphragm(0).RSbot(0).N, 2) & " R-Rebars " & MyWL.Diaphragm(0).RSbot(0).R.Name & "/" & Math.Round(MyWL.S, 2) & " " & UnitLbeam & vbCrLf
                        Else
                            MyStr &= "Thick: " & Math.Round(MyWL.Diaphragm(0).H, 2) & " " & UnitLength
                            If MyWL.Diaphragm(0).RStop(0).N > 0.0R Then
                                MyStr &= ", " & Math.Round(MyWL.Diaphragm(0).RStop(0).N, 2) & "  center bars " & MyWL.Diaphragm(0).RStop(0).R.Name & vbCrLf
                            Else
                                MyStr &= vbCrLf
                            End If
                        End If
                    End If

                    If MyWL.WallTypeClassIndex = WallTypeClass.TYPE_Diaphragm_Tsection Or MyWL.WallTypeClassIndex = WallTypeClass.TYPE_Diaphragm_TsectionInverted Then
                        MyStr &= "Bf= " & Math.Round(MyWL.Diaphragm(0).Bf, 2) & " " & UnitLength & ", Tf= " & Math.Round(MyWL.Diaphragm(0).Tf, 2) & " " & UnitLength & ", Tw= " & Math.Round(MyWL.Diaphragm(0).Tw, 2) & " " & UnitLength & vbCrLf
                    End If
                    Select Case MyWL.Diaphragm(0).PrestressType
                        Case 0
                            If MyWL.UseGFRP = False Then
                                MyStr &= "Fy" & SheetFyString & "Rebars = " & Math.Round(MyWL.FyRebar, 2) & " " & UnitStress & ", Fc" & SheetFyString & "= " & Math.Round(MyWL.Fc, 2) & UnitStress
                            Else
                                MyStr &= "GFRP: " & GFRP_Materials(MyWL.GFRPmatIndex).Name & ", Fc" & SheetFyString & "= " & Math.Round(MyWL.Fc, 2) & UnitStress
                            End If
                        Case 1
                            MyStr &= "Prestressed: Fc" & SheetFyString & "= " & Math.Round(MyWL.Fc, 2) & UnitStress
                            MyStr &= MyWL.Diaphragm(0).PRS.ReturnReinfDescribe(DS.ProjectInfo) & vbCrLf
                        Case Else
                    End Select
                End If
                ' Fiber text is checked for every diaphragm wall, after the reinforcement lines of
                ' either version.
                If MyWL.Diaphragm(0).UseFiberReinforcement Then
                    MyStr &= (vbCrLf & WallStringFiberReinforcement(MyWL, MyI))
                End If

            Case WallType_Class.SoldierPileAndTremieCon
                MyStr &= "Pile: " & MyWL.Beam.DES & ", " & SxxText & Math.Round(MyWL.Beam.Sxx, 2) & " " & USizeA & ", @" & Math.Round(MyWL.S, 2) & " " & UnitLbeam & " O.C." & vbCrLf
                MyStr &= "Fy" & SheetFyString & "Beam = " & Math.Round(MyWL.FySteel, 2) & " " & UnitStress & ", Fc" & SheetFyString & "= " & Math.Round(MyWL.Fc, 2) & UnitStress

            ' Custom walls add no detail lines, so the heading's line break is followed directly
            ' by the support text.
            Case WallType_Class.Custom_WallType

            Case WallType_Class.GravityRetainingWall
                ' Gravity walls show the unit weight with the UnitgMat label and rebar and
                ' concrete strengths on one line.
                MyStr &= "Concrete density: " & Math.Round(MyWL.gConc, 3) & " " & UnitG & ", Fy" & SheetFyString & "Rebars = " & Math.Round(MyWL.FyRebar, 2) & " " & UnitStress & ", Fc" & SheetFyString & "= " & Math.Round(MyWL.Fc, 2) & UnitStress

            Case WallType_Class.CombinedSheetPiling
                ' Beam.Type 0 is written as an H-pile, optionally doubled, and 1 as a pipe pile.
                ' Any other type skips the pile line but still writes the yield line.
                If MyWL.Beam.Type = 0 Then
                    If MyWL.UseDoubleChannel = False Then
                        MyStr &= "H-Pile: " & MyWL.Beam.DES & ", Sheets: " & MyWL.Sheet.Designation & " @" & Math.Round(MyWL.S, 2) & " " & UnitLbeam & " O.C." & vbCrLf
                    Else
                        MyStr &= "H-Pile: 2x" & MyWL.Beam.DES & ", Sheets: " & MyWL.Sheet.Designation & " @" & Math.Round(MyWL.S, 2) & " " & UnitLbeam & " O.C." & vbCrLf
                    End If
                ElseIf MyWL.Beam.Type = 1 Then
                    MyStr &= "Pipe pile: " & MyWL.Beam.DES & ", Sheets: " & MyWL.Sheet.Designation & " @" & Math.Round(MyWL.S, 2) & " " & UnitLbeam & " O.C." & vbCrLf
                End If
                MyStr &= "Fy" & SheetFyString & "Beam = " & Math.Round(MyWL.FySteel, 2) & " " & UnitStress

            Case WallType_Class.BoxSteelSheetPiling
                ' Box sheets report the designation and modulus of their equivalent sheet, not of
                ' the box itself.
                MyStr &= "DES: " & MyWL.MyBoxSheet.SheetEquivalent.Designation & ", " & SxxText & Math.Round(MyWL.MyBoxSheet.SheetEquivalent.Sxx, 2) & " " & USizeA & "/" & UnitLbeam & vbCrLf
                MyStr &= "Fy" & SheetFyString & "Sheet = " & Math.Round(MyWL.FySteel, 2) & " " & UnitStress

            Case WallType_Class.TimberSheetPile
                ' Thickness is W times ConvLD, rounded to RoundDX digits. For example, W = 0.25
                ' with ConvLD = 12 gives 3 before rounding.
                MyStr &= "Thickness: " & Math.Round(MyWL.W * MyI.ConvLD, MyI.RoundDX) & " " & MyI.UnitD & vbCrLf
                If MyWL.WallTypeClassIndex = WallTypeClass.TYPE_STEELPLATE Then
                    ' The steel plate variant takes its Fy from the Fb field of P3.Steel at
                    ' SteelMatIndex.
                    MyStr &= "Fy" & SheetFyString & " = " & Math.Round(P3.Steel(MyWL.SteelMatIndex).Fb, 2) & " " & UnitStress
                Else
                    MyStr &= "Fb" & SheetFyString & ".timber = " & Math.Round(P3.Timber(MyWL.TimberMatIndex).Fb, 2) & " " & UnitStress
                    Dim Ts As New MOD_TimberDesign.TimberPileSTRdesign
                    Dim IsTen As Boolean = False
                    ' WallConditions 1 on the current step sets IsTen. That flag goes into the Fb
                    ' calculation and controls the overstress note below.
                    If DS.Staging(Windex).S(MyN).WallConditions = 1 Then IsTen = True
                    ' The design Fb comes from the timber design class, using the converted
                    ' thickness, the wall's timber material and the timber code selected by
                    ' DS.TimberCodeIndex. The remaining arguments are passed as fixed values.
                    Dim FbTimber As Double = Ts.ReturnFb(MyWL.W * MyI.ConvLD, MyI,
                                                         P3.Timber(MyWL.TimberMatIndex), TimberCodes(DS.TimberCodeIndex),
                                                         MyI.ConvLD, 1,
                                                         False, IsTen, True, 2, 0)
                    MyStr &= ", Fb.des= " & Math.Round(FbTimber, 2) & " " & UnitStress
                    ' The note appears only when IsTen is set and the code allows overstress. The
                    ' percentage is (OverStressTemp − 1) × 100, so 1.33 prints "33%".
                    If (IsTen = True) And (TimberCodes(DS.TimberCodeIndex).HasOverStressForTemp = True) Then
                        MyStr &= vbCrLf & "Uses " & Math.Round((TimberCodes(DS.TimberCodeIndex).OverStressTemp - 1.0R) * 100.0R, 1) & "% overstress on Fb"
                    End If
                End If

            Case WallType_Class.VinylSheetPiling
                MyStr &= "DES: " & MyWL.Sheet.Designation & ", " & SxxText & Math.Round(MyWL.Sheet.Sxx, 2) & " " & USizeA & "/" & UnitLbeam & vbCrLf
                MyStr &= "Vinyl Sheet Fy" & SheetFyString & "= " & Math.Round(MyWL.MyVinylSheet.Fy, 2) & " " & UnitStress & vbCrLf
                ' The allowable moment is rounded to RoundM digits and labelled per project length
                ' unit.
                MyStr &= "Mallow: " & Math.Round(MyWL.MyVinylSheet.Mallow, MyI.RoundM) & " " & MyI.UnitM & "/" & MyI.UnitL

            Case WallType_Class.Corrugated_Sheet
                ' Corrugated sheets round the section modulus to three decimals rather than two.
                MyStr &= "DES: " & MyWL.CorrugatedSheet.Name & ", " & SxxText & Math.Round(MyWL.CorrugatedSheet.Sxx, 3) & " " & USizeA & "/" & UnitLbeam & vbCrLf
                MyStr &= "Corrugated Sheet Fy" & SheetFyString & "= " & Math.Round(MyWL.CorrugatedSheet.FySkin, 2) & " " & UnitStress & vbCrLf
                ' The bolt line is written only when the bolt has a non-empty name. It is the only
                ' corrugated line that does not end with a line break.
                If MyWL.CorrugatedSheet.MyBolt.Name <> "" Then
                    MyStr &= "Bolts: " & MyWL.CorrugatedSheet.MyBolt.Name
                End If

        End Select

        Dim ADDTXT As String = ""
        ' Support text is built only when both the caller's flag and DS.UseConventional are set.
        ' Otherwise a single line break is used.
        If ShowSupportMethodB And DS.UseConventional Then
            Dim SpN As Integer
            Try
                ' Any exception while counting supports is reported as -1, so a failure prints the
                ' same cantilever text as a negative count.
                SpN = GetActiveSupportsOnWall(Windex, MyN, DS.Supports, SupportsIndex)
            Catch ex As Exception
                SpN = -1
            End Try
            If SpN < 0 Then
                SupportsString = "Cantilever: "
                ' With a negative count, the step's FreeEarth flag chooses between the free-earth
                ' and fixed-earth labels. Only free earth can add the CALTRANS fixity percent
                ' (rounded to one decimal) and the Rowe reduction note.
                If DS.Staging(Windex).S(MyN).FreeEarth Then
                    If DS.Staging(Windex).S(MyN).CALTRANS_Settings.UseCantileverDeflectionMethod Then
                        ADDTXT = "(CALTRANS - D_Fix=" & Math.Round(DS.Staging(Windex).S(MyN).CALTRANS_Settings.DoFixDepthPercent, 1) & "%)"
                    End If
                    Dim Str1X As String = ""
                    If DS.Staging(Windex).S(MyN).UseRowesMomentReduction Then
                        Str1X = " & Rowe's M reductions"
                    End If
                    SupportsString &= " Free earth" & ADDTXT & Str1X & vbCrLf
                Else
                    SupportsString &= " Fixed earth" & vbCrLf
                End If
            Else
                If SpN > 0 Then
                    SupportsString = "Supports: "
                    ' A positive count chooses between two label sets, depending on whether
                    ' Multi_DistributeF is off or on. Analysis types 0 to 4 each end with a line
                    ' break. Other types leave "Supports: " without one, and the step below then
                    ' adds it.
                    If DS.Staging(Windex).S(MyN).Multi_DistributeF = False Then
                        Select Case DS.Staging(Windex).S(MyN).WallBeamAnalysisType
                            Case 0
                                SupportsString &= "Beam analysis" & vbCrLf
                            Case 1
                                SupportsString &= "FHWA Simple span beam analysis" & vbCrLf
                            Case 2
                                SupportsString &= "Simple spans with neg. moments" & vbCrLf
                            Case 3
                                SupportsString &= "California Trench Manual 2011" & vbCrLf
                            Case 4
                                SupportsString &= "WMATA ACM 2015" & vbCrLf
                        End Select
                    Else
                        Select Case DS.Staging(Windex).S(MyN).WallBeamAnalysisType
                            Case 0
                                SupportsString &= "Tributary heights" & vbCrLf
                            Case 1
                                SupportsString &= "FHWA Simple span beam - tributary" & vbCrLf
                            Case 2
                                SupportsString &= "Simple span neg. moment - tributary" & vbCrLf
                            Case 3
                                SupportsString &= "California Trench Man.11 - tributary" & vbCrLf
                            Case 4
                                SupportsString &= "WMATA ACM 2015" & vbCrLf
                        End Select
                    End If
                End If
                If SpN = 0 Then
                    SupportsString = "Free earth"
                End If
                ' ADDTXT stays empty unless the CALTRANS cantilever method applies with zero
                ' supports. The line break that follows is written unless the text already ends with one.
                If DS.Staging(Windex).S(MyN).CALTRANS_Settings.UseCantileverDeflectionMethod And SpN = 0 Then
                    ADDTXT = ": CALTRANS - D_Fix=" & Math.Round(DS.Staging(Windex).S(MyN).CALTRANS_Settings.DoFixDepthPercent, 1) & "%"
                End If
                If Not SupportsString.EndsWith(vbCrLf) Then SupportsString &= ADDTXT & vbCrLf
            End If
            ' The leading break puts the support text on its own line after the material lines,
            ' which mostly end without a break.
            SupportsString = vbCrLf & SupportsString
        Else
            SupportsString = vbCrLf
        End If

        'string that describes wall friction:
        Dim WallFrictionStr As String = ""
        Dim LatStr As String = ""
        Dim IsDeepFoundation As Boolean = False
        Dim UsesDeepAsDrivenPile2 As Boolean = False
        ' Wall friction text is made when either UseWallFRP or UseWallFRA is set on the step.
        ' UseWallFRA additionally marks it as the driven-pile form passed on to the helper.
        If DS.Staging(Windex).S(MyN).UseWallFRP Or DS.Staging(Windex).S(MyN).UseWallFRA Then
            IsDeepFoundation = True
            If DS.Staging(Windex).S(MyN).UseWallFRA Then
                UsesDeepAsDrivenPile2 = True
            End If
        End If

        If IsDeepFoundation Then
            ' The supplied wall instance takes priority. Otherwise the friction text is built from
            ' the step's own wall. Both calls pass the two strings that are added to the result
            ' after the support text.
            If MyWinstFR IsNot Nothing Then
                GenerateWallStringWallFriction(MyWinstFR, WallFrictionStr, UsesDeepAsDrivenPile2, LatStr)
            Else
                GenerateWallStringWallFriction(DS.Staging(Windex).MyWall, WallFrictionStr, UsesDeepAsDrivenPile2, LatStr)
            End If
        End If

        'Support elpass:
        Dim ElpassText As String = ""
        ' The continuation line reads the stage's wall rather than MyWL. It is rounded to three
        ' decimals and labelled with DS.ProjectInfo's length unit.
        If DS.Staging(Windex).MyWall.UseElPass Then
            ElpassText = "Continuous to Elpass= " & Math.Round(DS.Staging(Windex).MyWall.ELpass, 3) & DS.ProjectInfo.UnitL & vbCrLf
        End If

        ' The fixed order is name, heading and details, supports, friction, lateral text, then
        ' Elpass. Any part left empty simply drops out of the result.
        Return WName & MyStr & SupportsString & WallFrictionStr & LatStr & ElpassText

    End Function


End Module
End Namespace
