' Builds pile cross-section definitions from non-helical section records. Each method converts
' units, appends steel and concrete material objects to the shared materials list, and then
' appends one section to PileSections. That section finds its materials by offset from the end of
' the list, so the adds must stay in the order shown. steelSectionNh handles steel pipe,
' hollow-square or I-beam sections together with concrete. ConcreteCirSectionNH handles circular
' reinforced concrete and can attach embedded steel beams to the section it just added.
Option Strict Off
Option Explicit On

Namespace DEEPEX2014
Partial Module MOD_PyPile

    Partial Public Class PyPile

        ''' <summary>
        ''' Here Cover is read from the record's D field, while the steel dimensions come from the
        ''' linked SteelBeam.
        ''' </summary>
        Public Sub steelSectionNh(ByVal pile As Object, ByVal id As Object, ByRef NonHelicalSections As Object, ByRef MyI As Object, ByRef P3 As Object)
            Dim ConvE As Double
            Dim ConvJtoCm4 As Double = MyI.ConvDX ^ 4

            Dim ConvJtoCm2 As Double = MyI.ConvDX ^ 2

            Dim ConvDtoCm As Double = MyI.ConvDX
            ' When UnitSystem is 1, the modulus factor comes from the length factor: with ConvDX =
            ' 2.54, ConvE = 1/6.4516, about 0.155. Any other value takes MyI.ConvE as given.
            If MyI.UnitSystem = 1 Then 'CGS
                ConvE = 1 / MyI.ConvDX ^ 2
            Else 'Si

                ConvE = MyI.ConvE
            End If
            Dim s As MOD_SteelBeams.SteelBeam = NonHelicalSections(id).getSteelSection

            Dim Cover As Single = NonHelicalSections(id).D
            Dim concreteid As Integer = NonHelicalSections(id).ConcreteId
            materials.Add(New steel01)
            ' The id is assigned after Add, so an empty list gives the first material 100001. Ids
            ' stay distinct only while materials keeps growing.
            materials(materials.Count - 1).id = 100000 + materials.Count
            materials(materials.Count - 1).inputsteel(s.Fy * ConvE, s.E * ConvE)
            materials.Add(New concPopovic)
            materials(materials.Count - 1).id = 100000 + materials.Count
            With materials(materials.Count - 1)
                .inputconcrete(P3.Concrete(concreteid).Fc * ConvE, 0.002, P3.Concrete(concreteid).E * ConvE)
            End With
            ' At this point the list ends with steel and then unconfined concrete. The pipe branch
            ' appends confined concrete, leaving steel at Count-3, unconfined at Count-2 and
            ' confined at Count-1.
            If s.Type = 1 Then 'pipe
                materials.Add(New concLiangCir)
                materials(materials.Count - 1).id = 100000 + materials.Count
                With materials(materials.Count - 1)
                    .inputconfinedConcrete(P3.Concrete(concreteid).Fc * ConvE, 0.002, P3.Concrete(concreteid).E * ConvE, s.Fy * ConvE, s.Type, s.D * ConvDtoCm, s.tP * ConvDtoCm)
                End With
                PileSections.Add(New SteelPipe)
                With PileSections(PileSections.Count - 1)
                    ' The steel id is passed first, then confined, then unconfined. The first
                    ' length is the inner diameter: D = 60 and tP = 1 give 58 before scaling.
                    .inputSteelPipe(materials(materials.Count - 3).id, materials(materials.Count - 1).id, materials(materials.Count - 2).id, (s.D - 2 * s.tP) * ConvDtoCm, s.D * ConvDtoCm, s.E * ConvE, Cover * ConvDtoCm, P3.Concrete(concreteid).E * ConvE, 0, 0)
                End With



            ElseIf s.Type = 2 Then 'HollowSquare
                materials.Add(New ConcLiangRec)
                materials(materials.Count - 1).id = 100000 + materials.Count
                With materials(materials.Count - 1)
                    .inputconfinedConcrete(P3.Concrete(concreteid).Fc * ConvE, 0.002, P3.Concrete(concreteid).E * ConvE, s.Fy * ConvE, s.Type, s.D * ConvDtoCm, s.tP * ConvDtoCm)
                End With
                ' This uses the same three-material layout as the pipe, but it passes the outer
                ' width and wall thickness rather than an inner dimension.
                PileSections.Add(New SteelHollowSquare)
                With PileSections(PileSections.Count - 1)
                    .inputSteelHollowSquare(materials(materials.Count - 3).id, materials(materials.Count - 1).id, materials(materials.Count - 2).id, s.D * ConvDtoCm, s.tP * ConvDtoCm, s.E * ConvE, Cover * ConvDtoCm, P3.Concrete(concreteid).E * ConvE, 0, 0)
                End With
            ElseIf s.Type = 0 Then
                materials.Add(New concPopovic)
                materials(materials.Count - 1).id = 100000 + materials.Count
                With materials(materials.Count - 1)
                    .inputconcrete(P3.Concrete(concreteid).Fc * ConvE, 0.002, P3.Concrete(concreteid).E * ConvE)
                End With
                PileSections.Add(New steelIbeam)
                With PileSections(PileSections.Count - 1)
                    ' The argument order differs from the other branches: steel, then the first
                    ' concrete (Count-2), then the second (Count-1).
                    .inputSteelIbeam(materials(materials.Count - 3).id, materials(materials.Count - 2).id, materials(materials.Count - 1).id, s.bf * ConvDtoCm, s.tf * ConvDtoCm, s.D * ConvDtoCm, s.tw * ConvDtoCm, s.E * ConvE, s.J * ConvJtoCm4, Cover * ConvDtoCm, P3.Concrete(concreteid).E * ConvE)
                End With

            End If
        End Sub
        ''' <summary>
        ''' Cover comes from hc here. The longitudinal steel area Along is scaled by ConvDX squared,
        ''' and the bar count is passed unscaled.
        ''' </summary>
        Public Sub ConcreteCirSectionNH(ByVal pile As Object, ByVal id As Object, ByRef NonHelicalSections As Object, ByRef MyI As Object, ByRef P3 As Object)
            Dim ConvE As Double
            Dim ConvJtoCm4 As Double = MyI.ConvDX ^ 4

            Dim ConvJtoCm2 As Double = MyI.ConvDX ^ 2

            Dim ConvDtoCm As Double = MyI.ConvDX
            If MyI.UnitSystem = 1 Then 'CGS
                ConvE = 1 / MyI.ConvDX ^ 2
            Else 'Si

                ConvE = MyI.ConvE
            End If
            Dim Dg As Single = NonHelicalSections(id).D
            Dim concreteid As Integer = NonHelicalSections(id).ConcreteId
            Dim Steelid As Integer = NonHelicalSections(id).SteelRebarId
            Dim Astotal As Single = NonHelicalSections(id).Along
            Dim Cover As Single = NonHelicalSections(id).hc
            Dim Nb As Single = NonHelicalSections(id).Nlong
            materials.Add(New steel01())
            materials(materials.Count - 1).id = 100000 + materials.Count
            With materials(materials.Count - 1)
                ' The rebar strength is read from the steel record's Fc field.
                .inputsteel(P3.RebarSteel(Steelid).Fc * ConvE, P3.RebarSteel(Steelid).E * ConvE)
            End With
            materials.Add(New concPopovic)
            materials(materials.Count - 1).id = 100000 + materials.Count
            With materials(materials.Count - 1)
                .inputconcrete(P3.Concrete(concreteid).Fc * ConvE, 0.002, P3.Concrete(concreteid).E * ConvE)
            End With
            ' Two identical concrete materials follow the rebar steel. The section receives the
            ' newest first (Count-1), then Count-2, and the rebar at Count-3.
            materials.Add(New concPopovic)
            materials(materials.Count - 1).id = 100000 + materials.Count
            With materials(materials.Count - 1)
                .inputconcrete(P3.Concrete(concreteid).Fc * ConvE, 0.002, P3.Concrete(concreteid).E * ConvE)
            End With
            PileSections.Add(New concreteCirc)
            With PileSections(PileSections.Count - 1)
                .inputConcreteCircular(materials(materials.Count - 1).id, materials(materials.Count - 2).id, materials(materials.Count - 3).id, Dg * ConvDtoCm, Cover * ConvDtoCm, Nb, Astotal * ConvJtoCm2, P3.Concrete(concreteid).E * ConvE)

            End With
            ' Each embedded beam goes onto PileSections(Count-1), the concreteCirc added just
            ' above. PositionedBeams is indexed from zero, hence i - 1.
            If NonHelicalSections(id).hasSteelBeams Then
                Dim NSteelBeams As Integer = NonHelicalSections(id).PositionedBeams.count
                For i = 1 To NSteelBeams
                    Dim s As MOD_SteelBeams.SteelBeam = NonHelicalSections(id).PositionedBeams(i - 1).BM
                    ' Each beam gets its own steel material, and its id is the one passed to the
                    ' Input call. A beam whose Type is not 0, 1 or 2 still adds this material but
                    ' attaches nothing.
                    materials.Add(New steel01())
                    materials(materials.Count - 1).id = 100000 + materials.Count
                    materials(materials.Count - 1).inputsteel(s.Fy * ConvE, s.E * ConvE)
                    If s.Type = 0 Then 'it is steel Ibeam
                        PileSections(PileSections.Count - 1).InputIbeam(materials(materials.Count - 1).id, s.bf * ConvDtoCm, s.D * ConvDtoCm, s.tw * ConvDtoCm, s.tf * ConvDtoCm, s.E * ConvE, s.J * ConvJtoCm4)
                    ElseIf s.Type = 1 Then 'it is steel Pipe 
                        PileSections(PileSections.Count - 1).InputPipe(materials(materials.Count - 1).id, s.D * ConvDtoCm, s.tP * ConvDtoCm, s.E * ConvE)

                    ElseIf s.Type = 2 Then 'it is steel hollow Square
                        ' A hollow square is passed with D as both outer dimensions.
                        PileSections(PileSections.Count - 1).InputHS(materials(materials.Count - 1).id, s.D * ConvDtoCm, s.D * ConvDtoCm, s.tP * ConvDtoCm, s.E * ConvE)

                    End If
                Next
            End If
        End Sub

    End Class

End Module
End Namespace
