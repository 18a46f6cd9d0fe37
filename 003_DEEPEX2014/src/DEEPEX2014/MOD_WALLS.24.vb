' Builds plate stiffness sets for 3D finite-element models of walls, linings and lagging, and
' keeps them in Plate3Dproperties, which can be cloned and written to or read from XML.
' GeneratePlate3DfromWallSection turns a wall section into an equivalent plate of thickness W. It
' takes the axial area per unit length from WallAxialArea and turns bending, axial and shear
' stiffness into moduli through ReturnEquivalentE, G12 and G13. The reduced second-direction
' stiffnesses are chosen per wall type, taken from user percentages, or copied from a user plate.
' WallUnbracedLengthTemporary routes a wall's results to the unbraced-length setup that matches
' the wall's section type.
Imports DEEPEX2014
Imports System.Math
Imports Clipper2Lib
Imports DEEP_DXF

Namespace DEEPEX2014
Partial Module MOD_Walls

    Partial Public Class Wall

        ''' <summary>
        ''' Returns True only when d + di &gt;= S, that is, when the radii d/2 and di/2 together
        ''' reach half the spacing S. Nonpositive sizes and S &lt;= d are rejected first. Example: d
        ''' = 0.6, di = 0.6, S = 1.0 gives 0.3 + 0.3 = 0.6 &gt;= 0.5, so True; with S = 1.3 it gives
        ''' 0.6 &lt; 0.65, so False.
        ''' </summary>
        Public Shared Function IsGeometryValidOffsetTangentWall(ByVal d As Double, ByVal S As Double, ByVal di As Double) As Boolean
            If d <= 0 Or S <= 0 Then
                Return False
            End If
            If di <= 0 Then
                Return False
            End If
            If S <= d Then
                Return False
            End If
            Dim r = d / 2.0
            Dim R1 = di / 2.0
            Dim R2 = S / 2.0
            Dim ri = r + R1
            Return ri >= R2
        End Function

    End Class
    ''' <summary>
    ''' One plate stiffness set. d is the plate thickness that every modulus below is scaled
    ''' against. E1/E2, I1/I2 and A1/A2 are the two in-plane directions, and G12, G13 and G23 are
    ''' derived from I12, A13 and A23.
    ''' </summary>
    Public Class Plate3Dproperties
        Public d As Double
        Public gamma As Double
        Public E1 As Double
        Public E2 As Double
        Public G12 As Double
        Public G13 As Double
        Public G23 As Double
        Public v12 As Double
        Public v As Double
        Public A1 As Double
        Public A2 As Double
        Public A12 As Double
        Public A13 As Double
        Public A23 As Double
        Public I1 As Double
        Public I2 As Double
        Public I12 As Double

        ''' <summary>
        ''' Returns a MemberwiseClone. Every field is a Double, so the copy shares no state with the
        ''' source.
        ''' </summary>
        Public Function Clone() As Plate3Dproperties
            Dim newP As New Plate3Dproperties
            newP = MemberwiseClone()
            Return newP
        End Function

        ''' <summary>
        ''' Writes one GENNAME element with an ID attribute and one child element per field. The
        ''' child names are the same ones ReadXML matches. Each Double is turned into text by
        ''' implicit conversion.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As System.Xml.XmlWriter, ByRef ID As String, Optional GENNAME As String = "Plate3Dproperties")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("d", d)
            w.WriteElementString("gamma", gamma)
            w.WriteElementString("E1", E1)
            w.WriteElementString("E2", E2)
            w.WriteElementString("G12", G12)
            w.WriteElementString("G13", G13)
            w.WriteElementString("G23", G23)
            w.WriteElementString("v12", v12)
            w.WriteElementString("v", v)
            w.WriteElementString("A1", A1)
            w.WriteElementString("A2", A2)
            w.WriteElementString("A12", A12)
            w.WriteElementString("A13", A13)
            w.WriteElementString("A23", A23)
            w.WriteElementString("I1", I1)
            w.WriteElementString("I2", I2)
            w.WriteElementString("I12", I12)
            w.WriteEndElement()


        End Sub
        ''' <summary>
        ''' Reads the child nodes of a written element by LocalName. Unknown names are ignored and
        ''' absent names leave their field unchanged. Text is converted to Double implicitly, so
        ''' text that is not numeric throws.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As System.Xml.XmlNodeList)

            For Each xN As System.Xml.XmlNode In wn
                Select Case xN.LocalName
                    Case "d" : d = xN.InnerText
                    Case "gamma" : gamma = xN.InnerText
                    Case "E1" : E1 = xN.InnerText
                    Case "E2" : E2 = xN.InnerText
                    Case "G12" : G12 = xN.InnerText
                    Case "G13" : G13 = xN.InnerText
                    Case "G23" : G23 = xN.InnerText
                    Case "v12" : v12 = xN.InnerText
                    Case "v" : v = xN.InnerText
                    Case "A1" : A1 = xN.InnerText
                    Case "A2" : A2 = xN.InnerText
                    Case "A12" : A12 = xN.InnerText
                    Case "A13" : A13 = xN.InnerText
                    Case "A23" : A23 = xN.InnerText
                    Case "I1" : I1 = xN.InnerText
                    Case "I2" : I2 = xN.InnerText
                    Case "I12" : I12 = xN.InnerText
                End Select
            Next

        End Sub

    End Class
    ''' <summary>
    ''' Static builders that turn wall sections, lagging and lining sections into Plate3Dproperties,
    ''' together with the modulus formulas they share.
    ''' </summary>
    Public Class Plate3DpropertyGenerator
        ''' <summary>
        ''' P3d.d is the wall thickness W. I1 is d^3/12 and E1 is chosen so that E1 times I1 matches
        ''' the bending stiffness of the computed section. All other stiffnesses are then set
        ''' relative to E1 and I1, by wall type, by user percentages or from the user plate. For
        ''' FEM3DMODE values not listed, only d, E1, gamma, A1, v, v12 and I1 are set.
        ''' </summary>
        Public Shared Function GeneratePlate3DfromWallSection(ByRef w As Wall, ByRef MyI As ProjectInformation, ByRef P3 As Project3D_Deep, ByRef tempECHO As String) As Plate3Dproperties
            Dim P3d As New Plate3Dproperties
            P3d.d = w.W
            Dim tempS As String
            Dim tempS2 As String
            Dim B As Double
            ' B comes back from this call and is then used as the section's stiffness modulus in
            ' every later formula, together with Hcomp.
            WINPARA_SetDefaultWallMaterial(w, 0, tempS, B, P3.Concrete, P3.Steel, 0, P3.Timber, P3.RebarSteel)
            Dim Hcomp As Double = PAR_GEN_WALL_TH(w, B, MyI.UnitSystem, MyI, tempECHO, tempS2, False, 0, Nothing, P3, False)
            Dim Eelastic As Double = P3.Concrete(w.ConcMatIndex).E
            ' Unit system 1 scales both moduli by 144. Other systems use the project's ConvE
            ' factor.
            If MyI.UnitSystem = 1 Then
                B *= 144
                Eelastic *= 144
            Else
                B *= MyI.ConvE
                Eelastic *= MyI.ConvE
            End If
            Dim I, A As Double
            I = (Hcomp ^ 3) / 12.0
            A = B * Hcomp
            ' E1 = 12*B*(Hcomp^3/12)/d^3 = B*(Hcomp/d)^3. Example: Hcomp = 0.5, d = 1.0, B = 30000
            ' gives E1 = 3750, so a plate of thickness d bends like the section of thickness
            ' Hcomp.
            P3d.E1 = ReturnEquivalentE(B, I, P3d.d)

            I = (P3d.d ^ 3) / 12
            Dim q As Double = Calculate_WallLinearWeight(w, MyI, P3.Steel, P3.Concrete, P3.RebarSteel, P3.Timber)
            ' The wall's weight per unit length divided by thickness gives a unit weight, so gamma
            ' times d returns q.
            P3d.gamma = q / P3d.d


            ' Scaling by B/E1 keeps E1*A1 equal to B times the real axial area per unit length,
            ' since the plate works with E1 and not B.
            P3d.A1 = WallAxialArea(w, MyI, P3.Steel, P3.Concrete, P3.RebarSteel, P3.RebarSteel) * B / P3d.E1
            P3d.v12 = 0  'it should be -  w.Concrete(w.ConcMatIndex).v  but it might break convergence. 
            P3d.v = 0.15 'it should be -  w.Concrete(w.ConcMatIndex).v  but it might break convergence

            P3d.I1 = I


            ' Divisors used by the AUTO case to cut second-direction and shear stiffness relative
            ' to I1 and A1. c2 and c5 are never read in this method.
            Dim c1, C2, c3 As Double
            c1 = 100
            C2 = 30
            c3 = 6
            Dim c4 As Double = 20
            Dim c5 As Double = 20
            Dim c6 As Double = 10
            Dim c7 As Double = 3
            Dim c8 As Double = 10


            ' With FEM3DMODE_AUTO, fields a wall type does not set stay at 0. For example, SOLDIER
            ' never sets A23, so G23 comes out as 0. A type missing from the inner Select leaves
            ' E2 at 0, and the scaling below then sets A2 and I2 to 0 as well.
            Select Case w.FEM3DMODE
                Case MOD_Walls.Wall.FEM3DMODE_AUTO

                    Select Case w.WallType
                        Case Muro_Method.MURO_SOLDIER
                            ' With I1 = d^3/12, I2 = I1/100 makes ReturnEquivalentE return B/100
                            ' for E2, because E2 = 12*B*I2/d^3.
                            P3d.I2 = P3d.I1 / 100
                            P3d.E2 = ReturnEquivalentE(B, P3d.I2, P3d.d)
                            P3d.I12 = P3d.I2
                            P3d.A13 = P3d.A1 / 100
                            P3d.A2 = P3d.A1 / 1000

                        Case Muro_Method.MURO_WALL
                            ' Example with c1 = 100: E2 = B/100. I12 = I1/30 = d^3/360 then gives
                            ' G12 = 6B/(360*1.15), which is about B/69 with v = 0.15.
                            P3d.I2 = P3d.I1 / c1
                            P3d.E2 = ReturnEquivalentE(B, P3d.I2, P3d.d)
                            P3d.I12 = P3d.I1 / C2
                            P3d.A13 = P3d.A1 / c3
                            P3d.A23 = P3d.A1 / c4
                            P3d.A2 = P3d.A1 / c1



                        Case Muro_Method.MURO_CONTIGUOUS
                            ' Inertia of a section W/2 thick, converted through the ratio
                            ' Eelastic/B, then capped at 10% of I1. Example: W = 1.0 and Eelastic
                            ' = B give 0.125/12 = 0.0104, which is more than 0.1*(1/12) = 0.0083,
                            ' so I2 = 0.0083.
                            P3d.I2 = ((w.W / 2.0) ^ 3) / 12.0 * Eelastic / B
                            P3d.I2 = Math.Min(P3d.I2, P3d.I1 * 0.1)
                            P3d.E2 = ReturnEquivalentE(B, P3d.I2, P3d.d)
                            P3d.I12 = P3d.I1 / c6
                            P3d.A12 = P3d.A1 / c7
                            P3d.A13 = P3d.A1 / c7
                            ' A2 is set directly to half the thickness rather than as a fraction
                            ' of A1.
                            P3d.A2 = w.W / 2



                        Case Muro_Method.MURO_TIRANTI
                            P3d.I2 = P3d.I1 / 100
                            P3d.E2 = ReturnEquivalentE(B, P3d.I2, P3d.d)
                            ' TIRANTI makes I12 twice I1 and A13 the full thickness, unlike the
                            ' reducing divisors used for the other types.
                            P3d.I12 = P3d.I1 * 2
                            P3d.A13 = w.W
                            P3d.A2 = P3d.A1 / 1000

                        Case Muro_Method.MURO_DINPLATE

                            ' DINPLATE and SOLETTA are treated as nearly isotropic: E2 = E1 and I2
                            ' = I12 = I1.
                            P3d.E2 = P3d.E1
                            P3d.I2 = P3d.I1
                            P3d.I12 = P3d.I1
                            P3d.A2 = w.W
                            P3d.A12 = P3d.A1
                            P3d.A13 = w.W


                        Case Muro_Method.MURO_PILA
                            ' PILA sets I2 from W^3/12 scaled by the ratio of concrete to steel
                            ' modulus.
                            P3d.I2 = ((w.W) ^ 3) / 12.0 * P3.Concrete(w.ConcMatIndex).E / P3.Steel(w.SteelMatIndex).E
                            P3d.E2 = ReturnEquivalentE(B, P3d.I2, P3d.d)
                            P3d.I12 = P3d.I1
                            P3d.A2 = w.W
                            P3d.A12 = w.W
                            P3d.A13 = w.W

                        Case Muro_Method.MURO_SOLETTA
                            P3d.E2 = P3d.E1
                            P3d.I2 = P3d.I1
                            P3d.I12 = P3d.I1
                            P3d.A2 = w.W
                            P3d.A12 = w.W
                            P3d.A13 = w.W


                        Case Muro_Method.MURO_GEO_COMBINED_SPWALL
                            P3d.I2 = P3d.I1 / c1
                            P3d.E2 = ReturnEquivalentE(B, P3d.I2, P3d.d)
                            P3d.I12 = P3d.I1 / C2
                            P3d.A13 = P3d.A1 / c3
                            P3d.A23 = P3d.A1 / c4
                            P3d.A2 = P3d.A1 / C2
                        Case Muro_Method.MURO_GEO_BOX_SPWALL
                            P3d.I2 = P3d.I1 / c1
                            P3d.E2 = ReturnEquivalentE(B, P3d.I2, P3d.d)
                            P3d.I12 = P3d.I1 / C2
                            P3d.A13 = P3d.A1 / c3
                            P3d.A23 = P3d.A1 / c4
                            P3d.A2 = P3d.A1 / C2
                        Case Muro_Method.MURO_GEO_JET_GROUTING_WALL
                            P3d.I2 = P3d.I1 / c1
                            P3d.E2 = ReturnEquivalentE(B, P3d.I2, P3d.d)
                            P3d.I12 = P3d.I1 / C2
                            P3d.A13 = P3d.A1 / c3
                            P3d.A23 = P3d.A1 / c4
                            P3d.A2 = P3d.A1 / C2
                        Case Muro_Method.MURO_GENERIC_SHEETPILE
                            P3d.I2 = P3d.I1 / c1
                            P3d.E2 = ReturnEquivalentE(B, P3d.I2, P3d.d)
                            P3d.I12 = P3d.I1 / C2
                            P3d.A13 = P3d.A1 / c3
                            P3d.A23 = P3d.A1 / c4
                            P3d.A2 = P3d.A1 / C2
                        Case Muro_Method.MURO_GEO_CORRUG_SPWALL
                            ' These local divisors are reset to 1 only for this call. The
                            ' corrugated case keeps I2 = I1, A13 = A1 and A23 = A1, and still
                            ' divides I12 and A2 by C2 = 30.
                            c1 = 1
                            c3 = 1
                            c4 = 1
                            P3d.I2 = P3d.I1 / c1
                            P3d.E2 = ReturnEquivalentE(B, P3d.I2, P3d.d)
                            P3d.I12 = P3d.I1 / C2
                            P3d.A13 = P3d.A1 / c3
                            P3d.A23 = P3d.A1 / c4
                            P3d.A2 = P3d.A1 / C2

                    End Select

                    ' Rescales A2 and I2 by E2/E1 after every AUTO wall type, so each wall type's
                    ' A2 and I2 end up multiplied by that ratio.
                    P3d.A2 *= P3d.E2 / P3d.E1
                    P3d.I2 *= P3d.E2 / P3d.E1

                    ' The shear moduli come from the chosen I12, A13 and A23, with B as the base
                    ' modulus and v = 0.15. G23 uses the same G13 formula with A23 in place of
                    ' A13.
                    P3d.G12 = G12(B, P3d.v, P3d.I12, P3d.d)
                    P3d.G13 = G13(B, P3d.v, P3d.A13, P3d.d)
                    P3d.G23 = G13(B, P3d.v, P3d.A23, P3d.d)


                ' The FEM3D_RATIO* values are percentages: RATIOI2 = 10 gives I2 = 0.1*I1. A2, A12
                ' and A13 all take FEM3D_RATIOA13. E2 stays equal to E1 with no rescaling.
                Case MOD_Walls.Wall.FEM3DMODE_PERCENTAGE
                    P3d.I2 = P3d.I1 * w.FEM3D_RATIOI2 / 100.0
                    P3d.I12 = P3d.I1 * w.FEM3D_RATIOI12 / 100.0
                    P3d.A2 = P3d.A1 * w.FEM3D_RATIOA13 / 100.0
                    P3d.A12 = P3d.A1 * w.FEM3D_RATIOA13 / 100.0
                    P3d.A13 = P3d.A12
                    P3d.A23 = P3d.A1 * w.FEM3D_RATIOA23 / 100.0
                    P3d.E2 = P3d.E1

                    P3d.G12 = G12(B, P3d.v, P3d.I12, P3d.d)
                    P3d.G13 = G13(B, P3d.v, P3d.A13, P3d.d)
                    P3d.G23 = G13(B, P3d.v, P3d.A23, P3d.d)

                Case MOD_Walls.Wall.FEM3DMODE_USER
                    ' Everything computed above is replaced by a copy of the wall's user plate.
                    ' Because it is a copy, later edits to the result do not reach w.USERPLATE.
                    P3d = w.USERPLATE.Clone

            End Select

            Return P3d
        End Function

        ''' <summary>
        ''' Builds an isotropic plate from a thickness and one material: both directions share E,
        ''' areas equal T and inertias come from RectIxx with width 1. Since A13 = A23 = d = T, G13
        ''' and G23 reduce to E/(2(1+v)). Example: E = 10000, v = 0.2 gives about 4166.7.
        ''' </summary>
        Public Shared Function GeneratePlateFromThicknessAndMaterial(ByRef T As Double, ByRef mat As StructuralMaterial, ByRef MyI As ProjectInformation) As Plate3Dproperties
            Dim P3d As New Plate3Dproperties


            Dim Eelastic As Double = mat.E
            ' The same unit scaling as in the wall-section builder, applied here to the material
            ' modulus only.
            If MyI.UnitSystem = 1 Then
                Eelastic *= 144
            Else
                Eelastic *= MyI.ConvE
            End If

            P3d.d = T
            P3d.E1 = Eelastic
            P3d.E2 = Eelastic
            P3d.v = mat.v
            P3d.v12 = P3d.v

            P3d.A1 = T
            P3d.A2 = T
            P3d.I1 = RectIxx(1, T)
            P3d.I2 = P3d.I1
            P3d.I12 = P3d.I1
            P3d.A12 = P3d.A1
            P3d.A23 = P3d.A1
            P3d.A13 = P3d.A1

            P3d.gamma = mat.g

            P3d.G12 = G12(Eelastic, P3d.v, P3d.I12, P3d.d)
            P3d.G13 = G13(Eelastic, P3d.v, P3d.A13, P3d.d)
            P3d.G23 = G13(Eelastic, P3d.v, P3d.A23, P3d.d)

            Return P3d
        End Function

        ''' <summary>
        ''' Chooses the lagging thickness and material by LagType and converts the thickness with
        ''' ConvDX. Steel lagging always uses the first steel material. Any other LagType returns
        ''' Nothing, so callers must check for it.
        ''' </summary>
        Public Shared Function GenerateFromWallSectionLagging(ByRef w As Wall, ByRef MyI As ProjectInformation, ByRef P3 As Project3D_Deep) As Plate3Dproperties
            Select Case w.LagType
                Case Lagging_Material.LAG_TIMBER
                    Dim T As Double = P3.TimberLaggingSections(w.LagIndex_Timber).Thick * P3.GeneralInfo.ConvDX
                    Return GeneratePlateFromThicknessAndMaterial(T, P3.Timber(P3.TimberLaggingSections(w.LagIndex_Timber).TimberMat_Index), MyI)
                Case Lagging_Material.LAG_CONC
                    Dim C As Double = P3.ConcreteLaggingSections(w.LagIndex_Conc).MySlab.H * P3.GeneralInfo.ConvDX
                    Return GeneratePlateFromThicknessAndMaterial(C, P3.Concrete(P3.ConcreteLaggingSections(w.LagIndex_Conc).MySlab.ConcMatIndex), MyI)
                Case Lagging_Material.LAG_STEEL
                    Dim S As Double = w.Lag_SteelT * P3.GeneralInfo.ConvDX
                    Return GeneratePlateFromThicknessAndMaterial(S, P3.Steel(0), MyI)
                Case Else
                    Return Nothing
            End Select
        End Function

        ''' <summary>
        ''' Isotropic plate from the lining's equivalent thickness, modulus, inertia and weight,
        ''' with v fixed at 0.15. With every area equal to heq, G13 = G23 = Eeq/2.3.
        ''' </summary>
        Public Shared Function GeneratePlate3DLiningSection(ByRef L As LiningSection) As Plate3Dproperties
            Dim P3d As New Plate3Dproperties

            P3d.d = L.heq
            P3d.E1 = L.Eeq
            P3d.E2 = L.Eeq
            P3d.v = 0.15
            P3d.v12 = P3d.v


            P3d.I1 = L.Ieq
            P3d.I2 = L.Ieq
            P3d.I12 = P3d.I1

            P3d.A1 = L.heq
            P3d.A2 = P3d.A1
            P3d.A13 = P3d.A1
            P3d.A23 = P3d.A1
            P3d.A12 = P3d.A1

            P3d.gamma = L.Weq

            P3d.G12 = G12(P3d.E1, P3d.v, P3d.I12, P3d.d)
            P3d.G13 = G13(P3d.E1, P3d.v, P3d.A13, P3d.d)
            P3d.G23 = G13(P3d.E1, P3d.v, P3d.A23, P3d.d)

            Return P3d
        End Function

        ''' <summary>
        ''' Returns the wall's axial area per unit length along the wall. Each type computes an area
        ''' per spacing S, which is divided by S at the end, so S must be nonzero. ConvA2 turns
        ''' areas stored in squared length units back to project units.
        ''' </summary>
        Public Shared Function WallAxialArea(ByRef MyW As Wall, ByRef MyI As ProjectInformation, ByRef MSTL() As StructuralMaterial, ByRef MCONC() As StructuralMaterial,
                                             ByRef MREB() As StructuralMaterial, ByRef MTIMB() As StructuralMaterial) As Double
            Dim A As Double


            Dim ConvA2 As Double = MyI.ConvLD ^ 2

            Select Case MyW.WallType
                Case Muro_Method.MURO_SOLDIER
                    Select Case MyW.WallTypeClassIndex
                        Case Sezione_Palo.CIRCOLARE
                            A = PI * (MyW.W ^ 2) / 4.0
                        Case Sezione_Palo.QUADRATA
                            A = (MyW.W ^ 2)
                        Case Else
                            If Not MyW.UseReinforcement And Not MyW.UsePlainConcrete Then
                                A = MyW.Beam.A / ConvA2
                            Else
                                ' Incrementa l'area della parte in calcestruzzo per tenere conto dell'acciaio
                                Dim nc As Double = MCONC(MyW.ConcMatIndex).E / MSTL(MyW.SteelMatIndex).E

                                If MyW.UsePlainConcrete Then
                                    A = MyW.Diaphragm(0).A / ConvA2
                                Else

                                    ' The bar area N*Ast is swapped for N*Ast/nc, with nc = Ec/Es,
                                    ' so the steel counts as a larger concrete area. Example:
                                    ' Diaphragm A = 0.2, N*Ast = 0.004, nc = 1/7 gives 0.2 - 0.004
                                    ' + 0.028 = 0.224 before ConvA2.
                                    A = (MyW.Diaphragm(0).A - _
                                        MyW.Diaphragm(0).RStop(0).N * MyW.Diaphragm(0).RStop(0).R.Ast + _
                                        MyW.Diaphragm(0).RStop(0).N * MyW.Diaphragm(0).RStop(0).R.Ast / nc) / ConvA2
                                End If
                            End If
                    End Select
                Case Muro_Method.MURO_WALL
                    A = MyW.Sheet.A * MyW.S / ConvA2
                Case Muro_Method.MURO_CONTIGUOUS
                    Dim cc As Double       ' Copr. calcestruzzo
                    Dim di As Double       ' Dim.palo interno
                    Dim de As Double       ' Dim.palo esterno
                    Dim np As Integer      ' Num.pali per step
                    Dim nc As Double       ' Coff.omogeneizz.
                    Dim Atot As Double     ' Area tot.muro
                    ' Three layouts give the gross area Atot: several empty piles between
                    ' primaries, a single empty pile of a different size, or plain side-by-side
                    ' piles.
                    If MyW.Secant_MultipleEmptyPiles Then

                        ' Muro secondario a pali contigui
                        cc = MyW.W * MyI.ConvLD
                        de = cc
                        np = MyW.Secant_NemptyPiles
                        If MyW.Secant_EmptyPile_Different Then de = MyW.Secant_EmptyPile_Size * MyI.ConvLD
                        di = MyW.S * MyI.ConvLD
                        Atot = SecantWall_Area(cc, de, di, np)
                    Else
                        If MyW.Secant_EmptyPile_Different Then

                            ' Muro secondario a pali secanti
                            cc = MyW.W * MyI.ConvLD
                            de = MyW.Secant_EmptyPile_Size * MyI.ConvLD
                            di = MyW.S * MyI.ConvLD
                            np = 1
                            Atot = SecantWall_Area(cc, de, di, np)
                        Else

                            ' Muro secondario a pali affiancati
                            di = 0.5 * MyW.S * MyI.ConvLD
                            Atot = Area_InteresectingCircles(MyW.Diaphragm(0).H, di) * 2
                        End If
                    End If
                    nc = MCONC(MyW.ConcMatIndex).E / MSTL(MyW.SteelMatIndex).E
                    If Not MyW.UseReinforcement And Not MyW.UsePlainConcrete Then

                        ' Muro secondario non considerato in c.a.
                        A = ((Atot - MyW.Beam.A) * nc + MyW.Beam.A) / ConvA2

                    Else

                        ' Muro secondario  considerato in c.a.
                        If MyW.UsePlainConcrete Then
                            A = Atot / ConvA2
                        Else

                            ' Incrementa l'area della parte in calcestruzzo per tenere conto dell'acciaio
                            A = (Atot - MyW.Diaphragm(0).RStop(0).N * MyW.Diaphragm(0).RStop(0).R.Ast + _
                                MyW.Diaphragm(0).RStop(0).N * MyW.Diaphragm(0).RStop(0).R.Ast / nc) / ConvA2
                        End If
                    End If

                Case Muro_Method.MURO_TIRANTI
                    If Not MyW.UseReinforcement And Not MyW.UsePlainConcrete Then
                        A = MyW.Beam.A / ConvA2
                    Else

                        ' Incrementa l'area della parte in calcestruzzo per tenere conto dell'acciaio
                        Dim nc As Double = MCONC(MyW.ConcMatIndex).E / MSTL(MyW.SteelMatIndex).E
                        If MyW.UsePlainConcrete Then
                            A = MyW.Diaphragm(0).A / ConvA2
                        Else

                            A = (MyW.Diaphragm(0).A - _
                                MyW.Diaphragm(0).RStop(0).N * MyW.Diaphragm(0).RStop(0).R.Ast + _
                                MyW.Diaphragm(0).RStop(0).N * MyW.Diaphragm(0).RStop(0).R.Ast / nc) / ConvA2
                        End If
                    End If
                Case Muro_Method.MURO_DINPLATE

                    ' Incrementa l'area della parte in calcestruzzo per tenere conto dell'acciaio
                    Dim nc As Double = MCONC(MyW.ConcMatIndex).E / MSTL(MyW.SteelMatIndex).E
                    ' Like the single-layer case, but both the top and bottom bar layers are
                    ' swapped for their concrete-equivalent areas.
                    A = (MyW.Diaphragm(0).A - _
                         MyW.Diaphragm(0).RStop(0).N * MyW.Diaphragm(0).RStop(0).R.Ast - _
                         MyW.Diaphragm(0).RSbot(0).N * MyW.Diaphragm(0).RSbot(0).R.Ast + _
                         (MyW.Diaphragm(0).RStop(0).N * MyW.Diaphragm(0).RStop(0).R.Ast + _
                          MyW.Diaphragm(0).RSbot(0).N * MyW.Diaphragm(0).RSbot(0).R.Ast) / nc) / ConvA2
                Case Muro_Method.MURO_PILA

                    ' Incrementa l'area della parte in calcestruzzo per tenere conto dell'acciaio
                    Dim nc As Double = MCONC(MyW.ConcMatIndex).E / MSTL(MyW.SteelMatIndex).E
                    ' The concrete net of the beam is scaled to steel by nc, and the beam area is
                    ' multiplied by the top-bar count N.
                    A = ((MyW.Diaphragm(0).A - MyW.Beam.A) * nc + MyW.Diaphragm(0).RStop(0).N * MyW.Beam.A) / ConvA2
                Case Muro_Method.MURO_GEO_COMBINED_SPWALL
                    A = MyW.CombinedSheet.A * MyW.S / ConvA2

                Case Muro_Method.MURO_GEO_BOX_SPWALL
                    A = MyW.MyBoxSheet.SheetEquivalent.A * MyW.S / ConvA2

                Case MOD_Walls.Muro_Method.MURO_GEO_JET_GROUTING_WALL
                    ' The area is W*S, with no ConvA2 conversion, unlike the other cases.
                    A = MyW.W * MyW.S

                Case Muro_Method.MURO_GENERIC_SHEETPILE
                    ' The sheet area per spacing is also divided by 10 in this case only.
                    A = MyW.Sheet.A * MyW.S / ConvA2 / 10.0

                Case Muro_Method.MURO_GEO_CORRUG_SPWALL
                    A = MyW.CorrugatedSheet.A * MyW.S / ConvA2

            End Select


            ' Wall types not listed leave A at 0, so the result is 0.
            Return A / MyW.S
        End Function

        Public Shared Function ReturnEquivalentE(ByRef Emat As Double, ByRef I1 As Double, ByRef d As Double) As Double
            Return 12 * Emat * I1 / (d ^ 3)
        End Function
        Public Shared Function G12(ByRef E As Double, ByRef v As Double, ByRef I12 As Double, ByRef d As Double) As Double
            Return 6 * E * I12 / ((1 + v) * d ^ 3)
        End Function

        Public Shared Function G13(ByRef E As Double, ByRef v As Double, ByRef A13 As Double, ByRef d As Double) As Double
            Return E * A13 / (2.0 * (1 + v) * d)
        End Function


    End Class
    Partial Public Class WallUnbracedLengthTemporary

        Public Lux() As Double
        Public Lb() As Double

        ' Indici degli appoggi principali sul muro
        Public nSP As Integer = -1      ' Num. di appoggi principali sul muro
        Public i_SP() As Integer        ' Indice degli appoggi principali
        Public N_SP() As Integer        ' Num.di appoggi distribuiti sui muri

        ' Indici di riferimento sul diaframma equivalente
        Public iBase As Integer         ' Indice della base del muro
        Public tempY As Double          ' Quota del punto di inflessione sul muro reale
        Public n As Integer             ' Num. di segmenti per il calcolo dell'unbraced length

        ''' <summary>
        ''' Chooses, from the section type of MyWsec, which setup routine fills this object. The
        ''' last two arguments passed to SetFromWallResultsContinuousWall are 0.01 and 0.01 except
        ''' in the jet-grouting and generic sheet-pile cases. DINPLATE, LINING and corrugated
        ''' sections call nothing, nor do reinforced soldier piles of other shapes, so fields stay
        ''' at their defaults, such as nSP = -1.
        ''' </summary>
        Public Sub SetFromWallType(ByRef MyW As WallBeamResults, ByRef MySP As List(Of Support), ByRef Windex As Integer, ByRef MyN As Integer, ByRef MyST As Stage, ByRef MyWsec As Wall)
            Select Case MyWsec.WallType
                Case Muro_Method.MURO_SOLDIER
                    Select Case MyWsec.WallTypeClassIndex
                        Case Sezione_Palo.CIRCOLARE
                            SetFromWallResultsSoldierPile(MyW, MySP, Windex, MyN, MyST, MyWsec.Lb)
                        Case Sezione_Palo.QUADRATA
                            SetFromWallResultsSoldierPile(MyW, MySP, Windex, MyN, MyST, MyWsec.Lb)
                        Case Else
                            If Not MyWsec.UseReinforcement Then
                                SetFromWallResultsSoldierPile(MyW, MySP, Windex, MyN, MyST, MyWsec.Lb)
                            End If
                    End Select
                Case Muro_Method.MURO_WALL
                    SetFromWallResultsContinuousWall(MyW, MySP, Windex, MyN, MyST, 0.01, 0.01)
                Case Muro_Method.MURO_CONTIGUOUS
                    If Not MyWsec.UseReinforcement Then
                        ' Both branches make the same call, so HasReinforcedSecondaryPile does not
                        ' change the result. A reinforced contiguous wall makes no call.
                        If Not MyWsec.HasReinforcedSecondaryPile Then
                            SetFromWallResultsContinuousWall(MyW, MySP, Windex, MyN, MyST, 0.01, 0.01)
                        Else
                            SetFromWallResultsContinuousWall(MyW, MySP, Windex, MyN, MyST, 0.01, 0.01)
                        End If
                    End If
                Case Muro_Method.MURO_TIRANTI
                    If Not MyWsec.UseReinforcement Then
                        SetFromWallResultsContinuousWall(MyW, MySP, Windex, MyN, MyST, 0.01, 0.01)
                    End If
                Case Muro_Method.MURO_DINPLATE

                Case Muro_Method.MURO_PILA
                    SetFromWallResultsContinuousWall(MyW, MySP, Windex, MyN, MyST, 0.01, 0.01)
                Case Muro_Method.MURO_LINING

                Case Muro_Method.MURO_GEO_COMBINED_SPWALL
                    ' Both branches call SetFromCombinedWall with the same arguments, whatever the
                    ' pile section type.
                    If MyWsec.WallTypeClassIndex = Sezione_Palo.INTERSECATA Then
                        SetFromCombinedWall(MyW, MySP, Windex, MyN, MyST)
                    Else
                        SetFromCombinedWall(MyW, MySP, Windex, MyN, MyST)
                    End If
                Case Muro_Method.MURO_GEO_BOX_SPWALL
                    SetFromWallResultsContinuousWall(MyW, MySP, Windex, MyN, MyST, 0.01, 0.01)
                Case Muro_Method.MURO_GEO_JET_GROUTING_WALL
                    ' Jet grouting passes 1 and the absolute value of the section's Lb instead of
                    ' the 0.01 pair.
                    SetFromWallResultsContinuousWall(MyW, MySP, Windex, MyN, MyST, 1, Math.Abs(MyWsec.Lb))
                Case Muro_Method.MURO_GENERIC_SHEETPILE
                    ' A generic sheet pile is set up only when the stage uses wall axial load, and
                    ' then with 1 and 0.01.
                    If MyST.UseWallAxial Then
                        SetFromWallResultsContinuousWall(MyW, MySP, Windex, MyN, MyST, 1, 0.01)
                    End If
                Case Muro_Method.MURO_GEO_CORRUG_SPWALL

            End Select


        End Sub
    End Class
End Module
End Namespace
