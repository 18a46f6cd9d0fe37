' Turns a non-helical pile cross-section record into section objects, either hollow circular or
' rectangular concrete. Each method reads the record selected by id and scales its dimensions and
' material values by unit factors from MyI. It then appends one rebar steel material and two
' Popovic concrete materials to the shared materials list. Next it appends a new section to
' PileSections that refers to those three materials by id, and attaches any embedded steel beams
' to that newest section, each beam with its own steel material. Sections and beams find their
' materials by counting back from the end of materials, so the add order matters.
Imports DEEPEX2014.MOD_SteelBeams
Imports DEEPEX2014.MOD_sections

Namespace DEEPEX2014
    Partial Module MOD_PyPile
        Partial Public Class PyPile

            Public Sub ConcreteCirHollowSectionNH(ByVal pile As Object, ByVal id As Object, ByRef NonHelicalSections As Object, ByRef MyI As Object, ByRef P3 As Object)
                ' Length factor ConvDX is raised to the fourth power for torsion constants,
                ' squared for areas and used alone for lengths; for example, ConvDX = 0.0254 gives
                ' about 6.45e-4 for areas.
                Dim PileI As Double = MyI.ConvDX ^ 4
                Dim PileA As Double = MyI.ConvDX ^ 2
                Dim Pilel As Double = MyI.ConvDX
                Dim PileE As Double = MyI.ConvE
                Dim Pilegamc As Double
                ' Moduli are scaled by ConvFY divided by the squared length factor, while
                ' strengths (Fc, Fy) are scaled by PileE, which comes from ConvE.
                Pilegamc = MyI.ConvFY / (MyI.ConvDX ^ 2)
                Dim PileD As Single = NonHelicalSections(id).D
                Dim PileConcreteId As Integer = NonHelicalSections(id).ConcreteId
                Dim PileRebarId As Integer = NonHelicalSections(id).SteelRebarId
                Dim PileAlc As Single = NonHelicalSections(id).Along
                Dim Pilehc As Single = NonHelicalSections(id).hc
                Dim PileNlong As Single = NonHelicalSections(id).Nlong
                Dim PileD0 As Single = NonHelicalSections(id).D0
                'Rebar steel
                materials.Add(New steel01())
                ' Each material id is 100000 plus the list size after adding it. With an empty
                ' list, the rebar, first concrete and second concrete get 100001, 100002 and
                ' 100003, and ids stay distinct as long as materials is only appended to.
                materials(materials.Count - 1).id = 100000 + materials.Count
                materials(materials.Count - 1).inputsteel(P3.RebarSteel(PileRebarId).Fc * PileE, P3.RebarSteel(PileRebarId).E * Pilegamc)
                'Concrete1
                materials.Add(New concPopovic())
                materials(materials.Count - 1).id = 100000 + materials.Count
                ' The fixed 0.002 is passed alongside the scaled strength and modulus, and it is
                ' the same for both concretes in both section shapes.
                materials(materials.Count - 1).inputconcrete(P3.Concrete(PileConcreteId).Fc * PileE, 0.002, P3.Concrete(PileConcreteId).E * Pilegamc)
                'Concrete2
                materials.Add(New concPopovic())
                materials(materials.Count - 1).id = 100000 + materials.Count
                materials(materials.Count - 1).inputconcrete(P3.Concrete(PileConcreteId).Fc * PileE, 0.002, P3.Concrete(PileConcreteId).E * Pilegamc)
                'pile section
                PileSections.Add(New ConcreteCirHollow())
                ' Material ids are read by position from the end: Count-1 is the second concrete,
                ' Count-2 the first concrete and Count-3 the rebar, so nothing may be added to
                ' materials between the three Add calls and this one. Diameters and cover scale as
                ' lengths, the bar count passes through unscaled, and Along scales as an area.
                PileSections(PileSections.Count - 1).inputConcreteCircularHollow _
                (materials(materials.Count - 1).id, _
                 materials(materials.Count - 2).id, _
                 materials(materials.Count - 3).id, _
                 PileD * Pilel, _
                 PileD0 * Pilel, _
                 Pilehc * Pilel, _
                 PileNlong, _
                 PileAlc * PileA, _
                 P3.Concrete(PileConcreteId).E * Pilegamc)

                'check if there are steel beams
                If NonHelicalSections(id).hasSteelBeams Then
                    ' Beams are stored zero-based, hence i-1, and an empty PositionedBeams
                    ' collection skips the loop.
                    For i As Integer = 1 To NonHelicalSections(id).PositionedBeams.count
                        Dim SteelI As SteelBeam = NonHelicalSections(id).PositionedBeams(i - 1).BM
                        'Steel fot the Ibeam
                        materials.Add(New steel01())
                        materials(materials.Count - 1).id = 100000 + materials.Count
                        ' The beam's steel material is added first so that Count-1 in the shape
                        ' call below refers to it rather than to a concrete material.
                        materials(materials.Count - 1).inputsteel(SteelI.Fy * PileE, SteelI.E * Pilegamc)

                        ' Shapes are attached to PileSections(Count-1), the section appended
                        ' above, so every beam of this record joins the same composite section.
                        If SteelI.Type = SteelBeamType.I Then
                            '    function InputIbeam ( mt, bf, D, tw, tf, E, J )
                            PileSections(PileSections.Count - 1).InputIbeam(materials(materials.Count - 1).id, SteelI.bf * Pilel, SteelI.D * Pilel, SteelI.tw * Pilel, SteelI.tf * Pilel, SteelI.E * Pilegamc, SteelI.J * PileI)
                        ElseIf SteelI.Type = SteelBeamType.Pipe Then
                            'function InputPipe ( mt, Dext, thick0 , E ) 
                            PileSections(PileSections.Count - 1).InputPipe(materials(materials.Count - 1).id, SteelI.D * Pilel, SteelI.tP * Pilel, SteelI.E * Pilegamc)
                        ElseIf SteelI.Type = SteelBeamType.HS Then
                            'function InputHS ( mt,  Wi,  Hi, thick0 , E ) 
                            PileSections(PileSections.Count - 1).InputHS(materials(materials.Count - 1).id, SteelI.D * Pilel, SteelI.D * Pilel, SteelI.tP * Pilel, SteelI.E * Pilegamc)
                        End If

                    Next
                End If

            End Sub

            Public Sub ConcreteRectSectionNH(ByVal pile As Object, ByVal id As Object, ByRef NonHelicalSections As Object, ByRef MyI As Object, ByRef P3 As Object)
                Dim PileI As Double = MyI.ConvDX ^ 4
                Dim PileA As Double = MyI.ConvDX ^ 2
                Dim Pilel As Double = MyI.ConvDX
                Dim PileE As Double

                ' With UnitSystem 1, strengths are divided by the squared length factor; for
                ' example, ConvDX = 0.001 gives a factor of 1e6. Other systems use ConvE, and
                ' unlike the circular method, moduli then share this same factor.
                If MyI.UnitSystem = 1 Then
                    PileE = 1 / (MyI.ConvDX ^ 2)
                Else
                    PileE = MyI.ConvE
                End If

                Dim Pilegamc As Double
                Pilegamc = PileE
                Dim PileW As Single = NonHelicalSections(id).W
                Dim PileH As Single = NonHelicalSections(id).H
                Dim PileConcreteId As Integer = NonHelicalSections(id).ConcreteId
                Dim PileRebarId As Integer = NonHelicalSections(id).SteelRebarId
                Dim PileHc As Single = NonHelicalSections(id).hcH
                Dim PileNlong1 As Single = NonHelicalSections(id).NlongTop
                Dim PileNlong2 As Single = NonHelicalSections(id).NlongBottom
                ' Top bar area follows from bar diameter as pi times D squared over 4, so a
                ' diameter of 0.02 gives about 3.14e-4 before area scaling.
                Dim PileAplacement As Single = NonHelicalSections(id).DlongTop ^ 2 * Math.PI / 4
                Dim PileAplacement2 As Single = NonHelicalSections(id).DlongBottom ^ 2 * Math.PI / 4
                'Rebar steel
                materials.Add(New steel01())
                materials(materials.Count - 1).id = 100000 + materials.Count
                materials(materials.Count - 1).inputsteel(P3.RebarSteel(PileRebarId).Fc * PileE, P3.RebarSteel(PileRebarId).E * Pilegamc)
                'Concrete1
                materials.Add(New concPopovic())
                materials(materials.Count - 1).id = 100000 + materials.Count
                materials(materials.Count - 1).inputconcrete(P3.Concrete(PileConcreteId).Fc * PileE, 0.002, P3.Concrete(PileConcreteId).E * Pilegamc)
                'Concrete2
                materials.Add(New concPopovic())
                materials(materials.Count - 1).id = 100000 + materials.Count
                materials(materials.Count - 1).inputconcrete(P3.Concrete(PileConcreteId).Fc * PileE, 0.002, P3.Concrete(PileConcreteId).E * Pilegamc)
                'pile section
                PileSections.Add(New ConcreteRec())
                ' The same positional rule applies: the last three materials are the second
                ' concrete, first concrete and rebar. Only the top layer's bar count and bar area
                ' are passed, with 0 after the count.
                PileSections(PileSections.Count - 1).inputConcreteRectangular _
                (materials(materials.Count - 1).id, _
                 materials(materials.Count - 2).id, _
                 materials(materials.Count - 3).id, _
                 PileW * Pilel, _
                 PileH * Pilel, _
                 PileHc * Pilel, _
                 PileNlong1, _
                 0, _
                 PileAplacement * PileA, _
                 P3.Concrete(PileConcreteId).E * Pilegamc)


                'check if there are steel beams
                If NonHelicalSections(id).hasSteelBeams Then
                    ' Beam handling matches the circular method: each beam's steel material is
                    ' appended before its shape joins the newest rectangular section.
                    For i As Integer = 1 To NonHelicalSections(id).PositionedBeams.count
                        Dim SteelI As SteelBeam = NonHelicalSections(id).PositionedBeams(i - 1).BM
                        'Steel fot the Ibeam
                        materials.Add(New steel01())
                        materials(materials.Count - 1).id = 100000 + materials.Count
                        materials(materials.Count - 1).inputsteel(SteelI.Fy * PileE, SteelI.E * Pilegamc)

                        If SteelI.Type = SteelBeamType.I Then
                            '    function InputIbeam ( mt, bf, D, tw, tf, E, J )
                            PileSections(PileSections.Count - 1).InputIbeam(materials(materials.Count - 1).id, SteelI.bf * Pilel, SteelI.D * Pilel, SteelI.tw * Pilel, SteelI.tf * Pilel, SteelI.E * Pilegamc, SteelI.J * PileI)
                        ElseIf SteelI.Type = SteelBeamType.Pipe Then
                            'function InputPipe ( mt, Dext, thick0 , E ) 
                            PileSections(PileSections.Count - 1).InputPipe(materials(materials.Count - 1).id, SteelI.D * Pilel, SteelI.tP * Pilel, SteelI.E * Pilegamc)
                        ElseIf SteelI.Type = SteelBeamType.HS Then
                            'function InputHS ( mt,  Wi,  Hi, thick0 , E ) 
                            PileSections(PileSections.Count - 1).InputHS(materials(materials.Count - 1).id, SteelI.D * Pilel, SteelI.D * Pilel, SteelI.tP * Pilel, SteelI.E * Pilegamc)
                        End If

                    Next
                End If
            End Sub
        End Class
    End Module
End Namespace
