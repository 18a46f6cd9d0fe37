' Turns a pile's geometry, sections and soil response into input for a 3D finite element model.
' recordUniaxialMatsDeepFEM walks the shared PileNodes, PZElements and PZPlateElements lists. Each
' soil response it builds becomes a multilinear elastic material appended to
' systematic3D.UniaxialMaterials and is attached to the pile at a node's rounded coordinates.
' ListOfPileElements converts each section of a pile into an Euler beam with unit-scaled stiffness
' and mass per length. getSectionsEmbededpilerow copies per-section properties into parallel
' arrays.
Imports DEEPEX2014.MOD_Lsection
Imports DEEPEX2014.MOD_PILE_DEEPFND
Imports System.Math
Namespace DEEPEX2014


Partial Module MOD_PyPile


    Partial Public Class PyPile

        Dim Li As List(Of Lsection)


        ''' <summary>
        ''' Supplies the UsePYmultipliers switch and the distance-dependent P and y multipliers read
        ''' by recordUniaxialMatsDeepFEM.
        ''' </summary>
        Public lateralinfo As LateralPileAnalysisAssumptions

        ''' <summary>
        ''' Multiplies theta before it goes to every lateral material recorder, so it sets the sign
        ''' of the angle used for the springs.
        ''' </summary>
        Dim thetaSign As Single
        ''' <summary>
        ''' Elevation limit: only pile nodes whose z is at or below this value get lateral springs.
        ''' </summary>
        Dim Depth0 As Single

        ''' <summary>
        ''' Adds lateral springs at each qualifying node, then vertical springs from PZ elements and
        ''' plate elements. Each new material's tag is read from the material count just after it is
        ''' added, so springs must be connected right after their material is appended. tolL is the
        ''' number of decimals used to round coordinates, and yc shifts every y coordinate.
        ''' </summary>
        Public Sub recordUniaxialMatsDeepFEM(ByRef systematic3D As systematicFEMmodel3D, ByRef FEpile As FEpile3D, ByRef Pile As Helical_Pile, ByRef tolL As Integer, Optional ByRef yc As Double = 0)
            Dim numnodes = PileNodes.Count
            Dim UniMatPTags(), UniMatStrains() As Object
            Dim uli(), sigmai() As Double
            Dim PZPTags(), PZStrains() As Double
            Dim PlatePTags(), PlateStrains() As Double

            For i = 1 To numnodes

                ' Elevations decrease with depth here, because layers are matched by zi >= z > zf,
                ' where zi is the top and zf the bottom.
                If PileNodes(i - 1).z <= Depth0 Then
                    ' Soil comes either from one stress-point layer per node, indexed like
                    ' PileNodes, or from the first soil layer whose range contains the node.
                    If UseSoilPropertiesFromStressPoints Then
                        If lateralinfo.UsePYmultipliers Then
                            ' Distance is the root of the squared differences between the pile's
                            ' stored Z and X and the node's z and x; it selects the P and y
                            ' multipliers.
                            Dim DistFromPileCenter As Double = Math.Sqrt((-PileNodes(i - 1).z + Pile.Z) ^ 2 + (-PileNodes(i - 1).x + Pile.X) ^ 2)

                            SoilLayersBySTP(i - 1).MaterialRecorderDeepFEM(UniMatPTags, UniMatStrains, i, PileNodes(i - 1).z, PileNodes(i - 1).D, PileNodes(i - 1).ProjectionLength, thetaSign * theta, lateralinfo.ReturnPYmultsAtDepth(DistFromPileCenter).P,
                               lateralinfo.ReturnPYmultsAtDepth(DistFromPileCenter).y)

                        Else
                            ' Multipliers of 1 and 1 pass the soil curve through unscaled.
                            SoilLayersBySTP(i - 1).MaterialRecorderDeepFEM(UniMatPTags, UniMatStrains, i, PileNodes(i - 1).z, PileNodes(i - 1).D, PileNodes(i - 1).ProjectionLength, thetaSign * theta, 1, 1)
                        End If
                    Else

                        If lateralinfo.UsePYmultipliers Then
                            For j = 1 To SoilLayers.Count
                                ' A node exactly on a boundary belongs to the upper layer, because
                                ' zi is inclusive and zf exclusive; Exit For keeps only the first
                                ' match.
                                If SoilLayers(j - 1).zi >= PileNodes(i - 1).z And PileNodes(i - 1).z > SoilLayers(j - 1).zf Then
                                    Dim DistFromPileCenter As Double = Math.Sqrt((-PileNodes(i - 1).z + Pile.Z) ^ 2 + (-PileNodes(i - 1).x + Pile.X) ^ 2)
                                    SoilLayers(j - 1).MaterialRecorderDeepFEM(UniMatPTags, UniMatStrains, i, PileNodes(i - 1).z, PileNodes(i - 1).D, PileNodes(i - 1).ProjectionLength, thetaSign * theta, lateralinfo.ReturnPYmultsAtDepth(DistFromPileCenter).P,
                               lateralinfo.ReturnPYmultsAtDepth(DistFromPileCenter).y)
                                    Exit For
                                End If
                            Next
                        Else
                            For j = 1 To SoilLayers.Count
                                If SoilLayers(j - 1).zi >= PileNodes(i - 1).z And PileNodes(i - 1).z > SoilLayers(j - 1).zf Then
                                    SoilLayers(j - 1).MaterialRecorderDeepFEM(UniMatPTags, UniMatStrains, i, PileNodes(i - 1).z, PileNodes(i - 1).D, PileNodes(i - 1).ProjectionLength, thetaSign * theta, 1, 1)
                                    Exit For
                                End If
                            Next

                        End If

                    End If

                    '''''''''''''''''''''''''''''''''''
                    '''''''''''''''''''''''''''''''''''
                    '''''''''''''''''''''''''''''''''''
                    ''create the uniaxial material subroutine
                    ReDim uli(UniMatPTags.GetUpperBound(0)), sigmai(UniMatStrains.GetUpperBound(0))

                    ' The recorder fills Object arrays, which are copied element by element into
                    ' Double arrays for the material constructor.
                    For k = 0 To UniMatPTags.GetUpperBound(0)
                        uli(k) = UniMatPTags(k)
                        sigmai(k) = UniMatStrains(k)
                    Next

                    ' After this Add, Count is the new material's 1-based position; with 4
                    ' materials already present the connection gets {5,5,1,1,1,1}, which puts the
                    ' spring on the first two DOFs and leaves the others at 1.
                    systematic3D.UniaxialMaterials.Add(New FEUniaxialMultiLinearElastic(i, sigmai, uli))


                    ''connect the beam element with the appropriate spring
                    FEpile.addbeamtospringConnection(Math.Round(PileNodes(i - 1).x, tolL), Math.Round(PileNodes(i - 1).y + yc, tolL), Math.Round(PileNodes(i - 1).z, tolL), FEpile.isActive, {systematic3D.UniaxialMaterials.Count, systematic3D.UniaxialMaterials.Count, 1, 1, 1, 1})

                End If
            Next

            '' do the same for pz elements
            Dim numPZElements As Integer = PileNodes.Count
            For i = 2 To numPZElements           'do not include first node because otherwise you will end up wtih 2 springs for the bottom-most node
                ' A False return means the element produced no curve, and then neither a material
                ' nor a connection is added for that node.
                If PZElements(i - 1).recordUniaxialMaterialsDeepFEM(PZPTags, PZStrains) Then
                    systematic3D.UniaxialMaterials.Add(New FEUniaxialMultiLinearElastic(i, PZStrains, PZPTags))
                    ' The new material sits in the third DOF slot, so PZ springs act in a
                    ' different direction from the lateral ones.
                    FEpile.addbeamtospringConnection(Math.Round(PileNodes(i - 1).x, tolL), Math.Round(PileNodes(i - 1).y + yc, tolL), Math.Round(PileNodes(i - 1).z, tolL), FEpile.isActive, {1, 1, systematic3D.UniaxialMaterials.Count, 1, 1, 1})
                End If
            Next

            '' now for the plate elements for the pz springs
            For i = 1 To PZPlateElements.Count
                If PZPlateElements(i - 1).recordUniaxialMaterialsDeepFEM(PlatePTags, PlateStrains) Then
                    systematic3D.UniaxialMaterials.Add(New FEUniaxialMultiLinearElastic(i, PlateStrains, PlatePTags))

                    ' The plate element picks its own attachment node from PileNodes instead of
                    ' using index i.
                    Dim nodei As FEnode3D = PZPlateElements(i - 1).getnodeDEEPFEM(PileNodes)

                    ''connect the beam element with the appropriate spring
                    FEpile.addbeamtospringConnection(Math.Round(nodei.x, tolL), Math.Round(nodei.y + yc, tolL), Math.Round(nodei.z, tolL), FEpile.isActive, {1, 1, systematic3D.UniaxialMaterials.Count, 1, 1, 1})

                End If
            Next
        End Sub

        ''' <summary>
        ''' Each section of p.Li yields one beam, in the same order. Stiffness comes from the parent
        ''' non-helical section looked up through the section's NonHelicalIndex.
        ''' </summary>
        Public Function ListOfPileElements(ByRef p As Helical_Pile) As List(Of FEbeamEuler3D)
            'convert it into 3d FE meshplates
            Dim List As New List(Of FEbeamEuler3D)
            Dim isbranch As Integer = -1
            Dim iNode, jNode As FEnode3D
            For Each section As Lsection In p.Li
                Dim parentSec As ParentSection = CType(MOD_3D_Project.Project3D.NonHelicalSections(section.NonHelicalIndex), ParentSection)

                Dim Ec As Double
                ' ConvDX is raised to the 4th, 2nd and 1st power as the factors passed for E,
                ' length and area.
                Dim scalingE = MOD_3D_Project.Project3D.GeneralInfo.ConvDX ^ 4
                Dim scalingLength = MOD_3D_Project.Project3D.GeneralInfo.ConvDX ^ 2
                Dim scalingArea = MOD_3D_Project.Project3D.GeneralInfo.ConvDX
                Dim g As Double
                ' For SI units g is 1/ConvDX²; otherwise it is ConvE. It is passed to
                ' getElasticSection, and getE then replaces Ec.
                If MOD_3D_Project.Project3D.GeneralInfo.UnitSystem = UnitSystem.SI Then

                    g = 1.0 / (MOD_3D_Project.Project3D.GeneralInfo.ConvDX ^ 2)

                Else
                    g = MOD_3D_Project.Project3D.GeneralInfo.ConvE
                End If
                Ec = g

                Dim datosZi As ElasticSection = parentSec.getElasticSection(0, scalingLength, scalingArea, g, scalingE, False, 0, 0)

                Ec = datosZi.getE()

                ' Shear modulus is Ec divided by 2.3; for example, Ec = 23000 gives Gc = 10000.
                Dim Gc As Double = Ec / (2.3)

                Dim Iy As Double = datosZi.getIy()
                Dim Iz As Double = datosZi.getIz()


                Dim A As Double = parentSec.getA(False, 1.0F, 0, False) * MOD_3D_Project.Project3D.GeneralInfo.ConvDX ^ 2
                ' Torsion constant combines both inertias; for example, Iy = 3 and Iz = 4 give J =
                ' 5.
                Dim J As Double = Math.Sqrt(Iy ^ 2 + Iz ^ 2)

                ' Both components of the local y axis vector are passed as zero.
                Dim vecyx As Double = 0.0
                Dim vecyy As Double = 0.0

                Dim b As New FEbeamEuler3D(isbranch, iNode, jNode, A, Ec, Gc, Iy, Iz, J, vecyx, vecyy) 'node i , node j , Area of section, Elastic modulus, Shear modulus, Moment of inertia about y , moment of inertia about z , Section torsion constant, x axis value for local y axis , y axis value for local y axis 

                ' Mass per length is the area times the g value of the first concrete material.
                b.Mass = A * MOD_3D_Project.Project3D.Concrete(0).g

                List.Add(b)
            Next
            Return List
        End Function
        ''' <summary>
        ''' Fills four parallel output arrays with one entry per PileSections item, in the same
        ''' order.
        ''' </summary>
        Public Sub getSectionsEmbededpilerow(ByRef E() As Double, ByRef I() As Double, ByRef A() As Double, ByRef Deq() As Double)
            ' An empty PileSections gives ReDim an upper bound of -1, which yields zero-length
            ' arrays, and the loop does not run.
            ReDim E(PileSections.Count - 1)
            ReDim A(PileSections.Count - 1)
            ReDim I(PileSections.Count - 1)
            ReDim Deq(PileSections.Count - 1)
            For idx = 0 To (PileSections.Count - 1)
                E(idx) = PileSections(idx).getE()
                A(idx) = PileSections(idx).getA()
                ' Only the y-axis moment of inertia is reported as I.
                I(idx) = PileSections(idx).getIy()
                Deq(idx) = PileSections(idx).d
            Next
        End Sub


    End Class
End Module
End Namespace
