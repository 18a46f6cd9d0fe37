' Converts a helical pile's section and its grout and external-pipe options into analysis
' sections, scaled by the project's unit factors. linearPiles builds elastic sections from area
' and inertia. nonlinearpiles picks a steel pipe, solid square or hollow square builder by section
' type, and each of these registers steel and concrete materials first and then the sections that
' refer to their ids. nonlinearpilesNH walks the pile's layer list and hands each referenced
' non-helical section to a builder chosen by its type. The builders append to the shared
' PileSections and materials lists and set the grout and external-pipe ranges and flags.
Namespace DEEPEX2014
Partial Module MOD_PyPile
    Partial Class PyPile

        ''' <summary>
        ''' Appends one elastic section for the bare shaft, then one for each active option in the
        ''' fixed order grouted, external pipe, grouted plus external pipe. With only an external
        ''' pipe, the second new entry is therefore the external one. Each new section's id is
        ''' PileSections.Count after the Add, which is its one-based position in the list.
        ''' </summary>
        Public Sub linearPiles(ByRef section As Helical_Anchor, ByRef pile As Helical_Pile, ByRef MyI As ProjectInformation)
            Dim E As Double, A As Double, I As Double, Dp As Double

            ' For UnitSystem 1 the modulus factor is 1 / ConvDX^2; otherwise ConvE is used. Area,
            ' inertia and diameter scale with ConvDX squared, to the fourth power and to the first
            ' power. With ConvDX = 2 these are 4, 16 and 2, and the UnitSystem 1 modulus factor is
            ' 0.25.
            If MyI.UnitSystem = 1 Then
                E = 1 / (MyI.ConvDX ^ 2)
            Else ' metric
                E = MyI.ConvE
            End If
            I = MyI.ConvDX ^ 4
            A = MyI.ConvDX ^ 2
            Dp = MyI.ConvDX

            PileSections.Add(New ElasticSection)
            Dim Fill As Double = 0.01
            ' The same scaled inertia is passed for both inertia arguments, and every elastic
            ' section built here gets the same Fill of 0.01.
            PileSections(PileSections.Count - 1).inputElastic(PileSections.Count, section.A * A, section.E * E, section.I * I, section.I * I, Fill, section.Dp * Dp, 0)

            If pile.ShaftIsGrouted = True Then
                ' The grouted zone runs from the end of the free length to the end of the fixed
                ' length less the grout offset. With Lfree 5, Lfix 10 and offset 1 it spans 5 to
                ' 14. The flag is only set to 1 here and is never cleared.
                groutS = pile.Lfree
                groutF = pile.Lfree + pile.Lfix - pile.ShaftGrout_Offset
                hasgrouting = 1
                ' Grout becomes an equivalent steel area and inertia by scaling the full grout
                ' circle by Ec / E. With Ec / E = 0.125 and a 0.2 diameter, Ags = 0.125 × π × 0.04
                ' / 4 ≈ 0.0039. A zero section.E gives infinite or NaN values.
                Dim Ags As Double = (section.Ec / section.E) * Math.PI * pile.ShaftGroutDiameter ^ 2 / 4
                Dim Igs As Double = (section.Ec / section.E) * Math.PI * pile.ShaftGroutDiameter ^ 4 / 64
                PileSections.Add(New ElasticSection)
                ' The section's diameter is the larger of the shaft and grout diameters, scaled
                ' like a length.
                PileSections(PileSections.Count - 1).inputElastic(PileSections.Count, (section.A + Ags) * A, section.E * E, (section.I + Igs) * I, (section.I + Igs) * I, Fill, Math.Max(section.Dp, pile.ShaftGroutDiameter) * Dp, 0)
            End If
            If section.HasExternalPipe = True Then
                ' The external pipe covers the shaft from 0 to Lexternal.
                externalS = 0
                externalF = pile.Lexternal
                hasexternal = 1
                PileSections.Add(New ElasticSection)
                PileSections(PileSections.Count - 1).inputElastic(PileSections.Count, (section.A + section.ExternalPipe.A) * A, section.E * E, (section.I + section.ExternalPipe.I) * I, (section.I + section.ExternalPipe.I) * I, Fill, section.ExternalPipe.Dp * Dp, 0)
            End If
            ' This repeats the grout transformation and sums steel, grout and external pipe area
            ' and inertia into one section. It is added on top of the grout-only and pipe-only
            ' sections above, not in place of them.
            If section.HasExternalPipe And pile.ShaftIsGrouted = True Then
                Dim Ags As Double = (section.Ec / section.E) * Math.PI * pile.ShaftGroutDiameter ^ 2 / 4
                Dim Igs As Double = (section.Ec / section.E) * Math.PI * pile.ShaftGroutDiameter ^ 4 / 64
                PileSections.Add(New ElasticSection)
                PileSections(PileSections.Count - 1).inputElastic(PileSections.Count, (Ags + section.A + section.ExternalPipe.A) * A, section.E * E, (Igs + section.I + section.ExternalPipe.I) * I, (Igs + section.I + section.ExternalPipe.I) * I, Fill, Math.Max(pile.ShaftGroutDiameter, section.ExternalPipe.Dp) * Dp, 0)
            End If
        End Sub

        ''' <summary>
        ''' Section types other than 0, 1 and 2 add no materials or sections.
        ''' </summary>
        Public Sub nonlinearpiles(ByRef section As Helical_Anchor, ByRef pile As Helical_Pile, ByRef MyI As ProjectInformation)


            If section.SectionType = 0 Then
                steelPipeInput(section, pile, MyI)
            ElseIf section.SectionType = 2 Then
                squareHollowInput(section, pile, MyI)
            ElseIf section.SectionType = 1 Then
                squareSolidInput(section, pile, MyI)
            End If
        End Sub

        Public Sub nonlinearpilesNH(ByRef pile As Helical_Pile, ByRef NonHelicalSections As List(Of Object), ByRef MyI As ProjectInformation, ByRef P3 As Project3D_Deep)
            ' The loop counter i is one-based. Each layer's NonHelicalIndex selects the section in
            ' NonHelicalSections, and that section's SectionType picks the builder.
            For i As Integer = 1 To pile.Li.Count
                If NonHelicalSections(pile.Li(i - 1).NonHelicalIndex).SectionType = 3 Then
                    steelSectionNh(pile, pile.Li(i - 1).NonHelicalIndex, NonHelicalSections, MyI, P3)
                ElseIf NonHelicalSections(pile.Li(i - 1).NonHelicalIndex).SectionType = 0 Then
                    ConcreteCirSectionNH(pile, pile.Li(i - 1).NonHelicalIndex, NonHelicalSections, MyI, P3)
                ElseIf NonHelicalSections(pile.Li(i - 1).NonHelicalIndex).SectionType = 8 Then
                    ConcreteCirHollowSectionNH(pile, pile.Li(i - 1).NonHelicalIndex, NonHelicalSections, MyI, P3)
                ElseIf NonHelicalSections(pile.Li(i - 1).NonHelicalIndex).SectionType = 1 Then
                    ConcreteRectSectionNH(pile, pile.Li(i - 1).NonHelicalIndex, NonHelicalSections, MyI, P3)
                ElseIf NonHelicalSections(pile.Li(i - 1).NonHelicalIndex).SectionType = 2 Then
                    ConcreteOctaSectionNH(pile, pile.Li(i - 1).NonHelicalIndex, NonHelicalSections, MyI, P3)
                Else
                    ' Any type other than 3, 0, 8, 1 or 2 goes to addLsec, which receives the loop
                    ' position i rather than the section index.
                    addLsec(i, NonHelicalSections, MyI)
                End If
            Next

        End Sub
        ''' <summary>
        ''' Asks the selected section to build its own elastic section through getElasticSection. It
        ''' passes the zero-based position i - 1 and the unit factors. The section is looked up
        ''' through this class's Li list, not the pile's.
        ''' </summary>
        Sub addLsec(ByVal i As Integer, ByRef NonHelicalSections As Object, ByRef MyI As Object)
            Dim E As Double, A As Double, Ix As Double, Dp As Double
            ' input section where type is Lsection
            Ix = MyI.ConvDX ^ 4
            A = MyI.ConvDX ^ 2
            Dp = MyI.ConvDX
            E = MyI.ConvE
            ' Only this modulus factor, ConvFY / ConvDX^2, reaches getElasticSection; the ConvE
            ' value assigned just before is replaced.
            E = MyI.ConvFY / (MyI.ConvDX ^ 2)
            PileSections.Add(NonHelicalSections(Li(i - 1).NonHelicalIndex).getElasticSection(i - 1, A, Dp, E, Ix))
        End Sub
        ''' <summary>
        ''' Registers materials first, then up to four pipe sections in the same order as
        ''' linearPiles, each naming its materials by id.
        ''' </summary>
        Sub steelPipeInput(ByRef section As Helical_Anchor, ByRef pile As Helical_Pile, ByRef MyI As ProjectInformation)
            Dim E As Double
            ' Section array defined as:
            ' 1=Steel01
            ' 2=concPopovic
            ' 3=confine concret

            If MyI.UnitSystem = 1 Then
                E = 1 / (MyI.ConvDX ^ 2)
            Else ' metric
                E = MyI.ConvE
            End If
            Dim Dx As Double = MyI.ConvDX
            ' Strengths are scaled with the same factor as moduli, since both are stresses.
            Dim FC As Double = E

            ' Ids 100001 to 100003 are fixed, so every call adds materials carrying the same ids.
            materials.Add(New steel01)
            materials(materials.Count - 1).id = 100001
            materials(materials.Count - 1).inputsteel(section.Fy * FC, section.E * E)

            If pile.ShaftIsGrouted = True Then
                materials.Add(New concPopovic)
                materials(materials.Count - 1).id = 100002
                materials(materials.Count - 1).inputconcrete(section.Fc * FC, 0.002, section.Ec * E)

                materials.Add(New concLiangCir)
                materials(materials.Count - 1).id = 100003
                ' Confined concrete also receives the steel yield, the section type and the scaled
                ' pipe diameter and wall thickness.
                materials(materials.Count - 1).inputconfinedConcrete(section.Fc * FC, 0.002, section.Ec * E, section.Fy * FC, section.SectionType, section.Dp * Dx, section.Tp * Dx)
            End If


            'Add Barea Section
            PileSections.Add(New SteelPipe)

            ' materials(0), (1) and (2) are read by position, so they match the ids just added
            ' only when materials was empty before this call. The inner diameter is Dp - 2·Tp, so
            ' Dp 0.3 and Tp 0.01 give 0.28 before scaling. Zeros fill the concrete ids, grout and
            ' external-pipe arguments in the bare case.
            PileSections(PileSections.Count - 1).inputSteelPipe(materials(0).id, 0, 0, (section.Dp - 2 * section.Tp) * Dx, section.Dp * Dx, section.E * E, 0, 0, 0, 0)
            If pile.ShaftIsGrouted = True Then
                groutS = pile.Lfree
                groutF = pile.Lfree + pile.Lfix - pile.ShaftGrout_Offset
                hasgrouting = 1
                PileSections.Add(New SteelPipe)
                ' In this argument order the confined concrete id, materials(2), comes before the
                ' unconfined one, materials(1).
                PileSections(PileSections.Count - 1).inputSteelPipe(materials(0).id, materials(2).id, materials(1).id, (section.Dp - 2 * section.Tp) * Dx, section.Dp * Dx, section.E * E, pile.ShaftGroutDiameter * Dx, section.Ec * E, 0, 0)
            End If
            If section.HasExternalPipe = True Then
                externalS = 0
                externalF = pile.Lexternal
                hasexternal = 1
                PileSections.Add(New SteelPipe)
                ' The pipe-only section keeps the concrete ids at zero and adds the scaled
                ' external pipe diameter and thickness.
                PileSections(PileSections.Count - 1).inputSteelPipe(materials(0).id, 0, 0, (section.Dp - 2 * section.Tp) * Dx, section.Dp * Dx, section.E * E, 0, 0, section.ExternalPipe.Dp * Dx, section.ExternalPipe.Tp * Dx)
            End If
            If section.HasExternalPipe And pile.ShaftIsGrouted = True Then
                PileSections.Add(New SteelPipe)
                PileSections(PileSections.Count - 1).inputSteelPipe(materials(0).id, materials(2).id, materials(1).id, (section.Dp - 2 * section.Tp) * Dx, section.Dp * Dx, section.E * E, pile.ShaftGroutDiameter * Dx, section.Ec * E, section.ExternalPipe.Dp * Dx, section.ExternalPipe.Tp * Dx)
            End If
        End Sub

        ''' <summary>
        ''' Unlike the pipe and hollow builders, no confined concrete is registered, so grouted
        ''' sections pass only materials(1) as concrete. The square size Dp is passed without a wall
        ''' thickness.
        ''' </summary>
        Sub squareSolidInput(ByRef section As Helical_Anchor, ByRef pile As Helical_Pile, ByRef MyI As ProjectInformation)
            Dim E As Double
            ' Section array defined as:
            ' 1=Steel01
            ' 2=concPopovic
            ' 3=confine concret

            If MyI.UnitSystem = 1 Then
                E = 1 / (MyI.ConvDX ^ 2)
            Else ' metric
                E = MyI.ConvE
            End If
            Dim Dx As Double = MyI.ConvDX
            Dim FC As Double = E

            materials.Add(New steel01)
            materials(materials.Count - 1).id = 100001
            materials(materials.Count - 1).inputsteel(section.Fy * FC, section.E * E)

            If pile.ShaftIsGrouted = True Then
                materials.Add(New concPopovic)
                materials(materials.Count - 1).id = 100002
                materials(materials.Count - 1).inputconcrete(section.Fc * FC, 0.002, section.Ec * E)
            End If


            PileSections.Add(New SteelSolidSquare)

            PileSections(PileSections.Count - 1).inputSteelSolidSquare(materials(0).id, 0, section.Dp * Dx, section.E * E, 0, 0, 0, 0)
            If pile.ShaftIsGrouted = True Then
                groutS = pile.Lfree
                groutF = pile.Lfree + pile.Lfix - pile.ShaftGrout_Offset
                hasgrouting = 1
                PileSections.Add(New SteelSolidSquare)
                PileSections(PileSections.Count - 1).inputSteelSolidSquare(materials(0).id, materials(1).id, section.Dp * Dx, section.E * E, pile.ShaftGroutDiameter * Dx, section.Ec * E, 0, 0)
            End If
            If section.HasExternalPipe = True Then
                externalS = 0
                externalF = pile.Lexternal
                hasexternal = 1

                PileSections.Add(New SteelSolidSquare)
                PileSections(PileSections.Count - 1).inputSteelSolidSquare(materials(0).id, 0, section.Dp * Dx, section.E * E, 0, 0, section.ExternalPipe.Dp * Dx, section.ExternalPipe.Tp * Dx)
            End If
            If section.HasExternalPipe And pile.ShaftIsGrouted = True Then
                PileSections.Add(New SteelSolidSquare)
                PileSections(PileSections.Count - 1).inputSteelSolidSquare(materials(0).id, materials(1).id, section.Dp * Dx, section.E * E, pile.ShaftGroutDiameter * Dx, section.Ec * E, section.ExternalPipe.Dp * Dx, section.ExternalPipe.Tp * Dx)
            End If
        End Sub

        ''' <summary>
        ''' Follows steelPipeInput, but registers ConcLiangRec as the confined concrete and passes
        ''' the outer size and wall thickness separately instead of an inner diameter.
        ''' </summary>
        Sub squareHollowInput(ByRef section As Helical_Anchor, ByRef pile As Helical_Pile, ByRef MyI As ProjectInformation)
            Dim E As Double
            ' Section array defined as:
            ' 1=Steel01
            ' 2=concPopovic
            ' 3=confine concret

            If MyI.UnitSystem = 1 Then
                E = 1 / (MyI.ConvDX ^ 2)
            Else ' metric
                E = MyI.ConvE
            End If
            Dim Dx As Double = MyI.ConvDX
            Dim FC As Double = E

            'Material 100001:
            materials.Add(New steel01)
            materials(materials.Count - 1).id = 100001
            materials(materials.Count - 1).inputsteel(section.Fy * FC, section.E * E)

            If pile.ShaftIsGrouted = True Then
                'Material 100002:
                materials.Add(New concPopovic)
                materials(materials.Count - 1).id = 100002
                materials(materials.Count - 1).inputconcrete(section.Fc * FC, 0.002, section.Ec * E)

                'Material 100003 (confined concrete):
                materials.Add(New ConcLiangRec)
                materials(materials.Count - 1).id = 100003
                materials(materials.Count - 1).inputconfinedConcrete(section.Fc * FC, 0.002, section.Ec * E, section.Fy * FC, section.SectionType, section.Dp * Dx, section.Tp * Dx)
            End If

            'Start with the squareHollow section:
            PileSections.Add(New SteelHollowSquare)

            PileSections(PileSections.Count - 1).inputSteelHollowSquare(materials(0).id, 0, 0, section.Dp * Dx, section.Tp * Dx, section.E * E, 0, 0, 0, 0)
            If pile.ShaftIsGrouted = True Then
                groutS = pile.Lfree
                groutF = pile.Lfree + pile.Lfix - pile.ShaftGrout_Offset
                hasgrouting = 1

                PileSections.Add(New SteelHollowSquare)
                PileSections(PileSections.Count - 1).inputSteelHollowSquare(materials(0).id, materials(2).id, materials(1).id, section.Dp * Dx, section.Tp * Dx, section.E * E, pile.ShaftGroutDiameter * Dx, section.Ec * E, 0, 0)
            End If
            If section.HasExternalPipe = True Then
                externalS = 0
                externalF = pile.Lexternal
                hasexternal = 1
                PileSections.Add(New SteelHollowSquare)
                PileSections(PileSections.Count - 1).inputSteelHollowSquare(materials(0).id, 0, 0, section.Dp * Dx, section.Tp * Dx, section.E * E, 0, 0, section.ExternalPipe.Dp * Dx, section.ExternalPipe.Tp * Dx)
            End If

            ' As in the other builders, the grout-plus-pipe section is appended after the
            ' single-option sections, so with both options four sections are added.
            If section.HasExternalPipe And pile.ShaftIsGrouted = True Then
                PileSections.Add(New SteelHollowSquare)
                PileSections(PileSections.Count - 1).inputSteelHollowSquare(materials(0).id, materials(2).id, materials(1).id, section.Dp * Dx, section.Tp * Dx, section.E * E, pile.ShaftGroutDiameter * Dx, section.Ec * E, section.ExternalPipe.Dp * Dx, section.ExternalPipe.Tp * Dx)
            End If
        End Sub
    End Class
End Module
End Namespace
