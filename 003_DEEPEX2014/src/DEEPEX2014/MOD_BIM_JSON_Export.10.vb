Namespace DEEPEX2014
Partial Module MOD_BIM_JSON_Export
    Partial Public Class ExportDeepEX3DtoJSONBIM
        ' Dictionary to store created profiles

        ' Dictionary to store created assemblies  

        ''' <summary>
        ''' Appends the IFC records for one waler beam and returns them as text. entityId is the
        ''' running record number: each record takes the current value and advances it. A call uses
        ''' 13 ids plus 6 for each cut end, so 13, 19 or 25. walerId receives the beam record id and
        ''' walerPlacementID its local placement.
        ''' </summary>
        Public Shared Function ExportSteelHBeam3D_WithCutsWaler_CachedProfile(ByRef S3 As MOD_Wales3D.WaleSegment, ByRef wsec As MOD_Wales.WaleSection, ByRef NN1 As MOD_NodeClass.NODE, ByRef NN2 As MOD_NodeClass.NODE, ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef entityId As Integer, ByRef contextId As Integer, ByRef storeyPlacementId As Integer, ByRef walerId As Integer, ByRef globalCutVectorStart As MOD_NodeClass.NODE, ByRef globalCutVectorEnd As MOD_NodeClass.NODE, Optional ByVal AllowCutStart As Boolean = True, Optional ByVal AllowCutEnd As Boolean = True, Optional ByVal FlipSection As Boolean = False, Optional ByRef walerPlacementID As Integer = -1) As String
            Dim result As New System.Text.StringBuilder()

            ' Unit system - use the same STEEL gap for output on screen
            Dim UnitFactor As Double = 1.0
            Dim UnitFactor_InchWidth As Double = P3.GeneralInfo.ConvDX

            ' REPAIR: If DeepEx UnitSystem is Imperial, then convert from feet to meters
            If P3.GeneralInfo.UnitSystem = 1 Then
                ' Node coordinates and lengths use UnitFactor, while section dimensions use
                ' UnitFactor_InchWidth. Unit system 1 multiplies both by 0.3048 so they share one
                ' meter scale.
                UnitFactor = (0.3048)
                UnitFactor_InchWidth = P3.GeneralInfo.ConvDX * (0.3048) ' Convert gap to meters consistent with length unit
            End If

            ' Objective → These steel sections are assembled to create a waler (steel frame member).
            ' The H-beam for walings used in construction typically has a width (bf) equal to its height (D)
            ' - just like a square column. 
            ' This "make it nice" effect is often deliberate and purely for aesthetic reasons.

            ' Get or create the beam profile with clipping support
            ' STEP 1: get waler cross section  and convert to meter
            Dim profileRef As Integer = GetOrCreateSteelBeamProfile(wsec.BM, entityId, UnitFactor_InchWidth, WaleProfiles, WalerProfileContentStorage, "WALERSEC_")

            ' get properties in meters
            Dim profileDepth As Double = wsec.BM.D * UnitFactor_InchWidth
            Dim flangeWidth As Double = wsec.BM.bf * UnitFactor_InchWidth
            Dim webThickness As Double = wsec.BM.tw * UnitFactor_InchWidth
            Dim flangeThickness As Double = wsec.BM.tf * UnitFactor_InchWidth

            ' Ensure minimum dimensions
            If profileDepth < 0.001 Then profileDepth = 0.2
            ' Values below these thresholds count as missing and are replaced. Depth and width
            ' therefore stay at least 1 mm, and maxdimA is at least 0.2 whenever the depth was
            ' replaced.
            If flangeWidth < 0.001 Then flangeWidth = 0.1
            If webThickness < 0.00001 Then webThickness = 0.01
            If flangeThickness < 0.00001 Then flangeThickness = 0.01

            ' The length is extended by this amount at each cut end to ensure no gaps
            ' between waler beams or horizontal bracings. This dimension needs to be known
            ' globally so that the system can make the necessary calculations for proper joining.
            Dim maxdimA As Double = Math.Max(profileDepth, flangeWidth)

            ' STEP 2
            ' Calculate beam length and position - scale by unit factor
            ' Raw lenth
            Dim RawLength As Double = Mod_Math.Node_Distance(NN2, NN1) * UnitFactor
            ' adjust
            Dim beamLength As Double
            ' Each cut end is lengthened by maxdimA and then clipped back at the node. Example:
            ' RawLength 5.0 m and a 0.4 by 0.3 section give maxdimA 0.4. Both cuts give 5.8, a
            ' start cut only gives 5.4, and no cuts give 5.0.
            If AllowCutStart Then
                beamLength = RawLength + maxdimA
            Else
                beamLength = RawLength
            End If

            If AllowCutEnd Then
                beamLength = beamLength + maxdimA
            Else
                beamLength = beamLength
            End If

            ' Create LOCAL UNIT TRANSFORMATION PLACEMENT (IFCAXIS2PLACEMENT3D) BY CONVERTING IT 
            ' FROM PROJECT SPACE TO LOCAL SPACE OF THE HORIZONTAL ELEMENT


            ' STEP 3: Waler Orientation
            ' CUSTOM NODE TO REFLECT APPROPRIATE ORIENTATION
            Dim CVector As New MOD_NodeClass.NODE(False) With {
                .X = NN2.X - NN1.X,
                .Y = NN2.Y - NN1.Y,
                .Z = NN2.Z - NN1.Z
            }

            ' Apply unit conversion to orientation vector
            CVector.X *= UnitFactor
            ' Scaling before taking the length keeps Length equal to RawLength in meters, so a 10
            ' ft span gives 3.048. NN1 and NN2 must differ: a Length of 0 turns the divisions
            ' below into NaN, which would go into the direction and start point records.
            CVector.Y *= UnitFactor
            CVector.Z *= UnitFactor

            ' STEP 4
            ' Define placement of the Frame Structure in Project Space
            ' GENERATE THE LOCAL COORDIANTE SYSTEM BASIS [coorSystemW]
            Dim Length As Double = Math.Sqrt(CVector.X ^ 2 + CVector.Y ^ 2 + CVector.Z ^ 2)

            ' normalize 
            Dim CVector_normalized As New MOD_NodeClass.NODE(False) With {
                .X = CVector.X / Length, ' Normalized extrusion direction
                .Y = CVector.Y / Length,
                .Z = CVector.Z / Length
            }

            ' The placement takes Axis as its second argument and RefDirection as its third. The
            ' waler direction therefore becomes local Z, matching the extrusion along (0,0,1), and
            ' this vertical vector sets local X. A vertical waler would make the two parallel,
            ' which IFC placements do not allow.
            Dim normalVector As New MOD_NodeClass.NODE(False) With {
            .X = 0.0,
            .Y = 0.0,
            .Z = 1.0
            }


            ' When the start is cut, the origin moves back by maxdimA along the waler so the added
            ' length sits behind NN1. Example: NN1 at (0,0,0), a waler along +X and maxdimA 0.4
            ' give the origin (-0.4,0,0).
            If AllowCutStart = False Then
                ' NO cutting at the start: the beam starts at the start node
                result.AppendLine(FormattableString.Invariant($"#{entityId}= IFCCARTESIANPOINT(({NN1.X * UnitFactor},{NN1.Y * UnitFactor},{NN1.Z * UnitFactor}));"))
            Else
                ' Calculate the unit vector along the waler
                Dim startUnitVector As MOD_NodeClass.NODE = CVector.Clone(False)
                startUnitVector.X *= 1 / Length
                startUnitVector.Y *= 1 / Length
                startUnitVector.Z *= 1 / Length

                ' Move the start point back along the waler by the extension length
                result.AppendLine(FormattableString.Invariant($"#{entityId}= IFCCARTESIANPOINT(({((NN1.X * UnitFactor) - (startUnitVector.X * maxdimA))},{((NN1.Y * UnitFactor) - (startUnitVector.Y * maxdimA))},{((NN1.Z * UnitFactor) - (startUnitVector.Z * maxdimA))}));"))
            End If

            Dim startCutPointOriginID As Integer = entityId
            entityId += 1


            ' Directional vectors
            result.AppendLine(FormattableString.Invariant($"#{entityId}= IFCDIRECTION(({CVector_normalized.X},{CVector_normalized.Y},{CVector_normalized.Z}));"))
            Dim refDirectionID As Integer = entityId
            entityId += 1

            ' Directional vectors
            result.AppendLine(FormattableString.Invariant($"#{entityId}= IFCDIRECTION(({normalVector.X},{normalVector.Y},{normalVector.Z}));"))
            Dim axisDirectionID As Integer = entityId
            entityId += 1

            result.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{startCutPointOriginID},#{refDirectionID},#{axisDirectionID});")
            Dim axis3DExtrudRefID As Integer = entityId
            entityId += 1


            result.AppendLine($"#{entityId}= IFCLOCALPLACEMENT(#{storeyPlacementId},#{axis3DExtrudRefID});")
            Dim itemPlacementId As Integer = entityId
            entityId += 1
            ' This method returns the beam's own placement, whereas the multi-beam export returns
            ' the storey placement.
            walerPlacementID = itemPlacementId ' for the gap beam


            ' Define beam position - no elevation needed since storey placement handles that

            result.AppendLine($"#{entityId}= IFCCARTESIANPOINT((0.0,0.0,0.0));")
            Dim NLocOriginID As Integer = entityId
            entityId += 1

            ' This one direction is both the placement axis and the extrusion direction, so the
            ' solid grows along the local axis that the outer placement aligned with the waler.
            result.AppendLine($"#{entityId}= IFCDIRECTION((0.0,0.0,1.0));") ' Always extrude in Z direction in local space
            Dim NLocDID As Integer = entityId
            entityId += 1

            result.AppendLine($"#{entityId}= IFCDIRECTION((1.0,0.0,0.0));")
            Dim NLocXID As Integer = entityId
            entityId += 1

            result.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{NLocOriginID},#{NLocDID},#{NLocXID});")
            Dim NPlacementID As Integer = entityId
            entityId += 1

            ' The extrusion starts at the placement origin, which is either NN1 or the pulled-back
            ' start point, and runs for beamLength.
            result.AppendLine(FormattableString.Invariant($"#{entityId}= IFCEXTRUDEDAREASOLID(#{profileRef},#{NPlacementID},#{NLocDID},{beamLength});"))
            Dim outExtrudeID As Integer = entityId
            entityId += 1

            ' Create cutting planes at both ends for proper miter cuts
            ' Every section end does not need to be cut
            Dim ResultID As Integer = outExtrudeID

            If AllowCutStart Then
                ' DIRECTION AND oblique angle

                ' Step 1: Calculate the primary direction vector (horizontal, pointing from NN1 to NN2)
                Dim waleDirection As New MOD_NodeClass.NODE(False) With {
                   .X = NN2.X - NN1.X,
                   .Y = NN2.Y - NN1.Y,
                   .Z = 0
                }


                ' Step 3: Normalize the horizontal direction
                Dim waleLength As Double = Math.Sqrt(waleDirection.X ^ 2 + waleDirection.Y ^ 2)
                ' A horizontal length at or below 1e-5, as on a vertical waler, leaves this
                ' direction unnormalized and near zero.
                If waleLength > 0.00001 Then
                    waleDirection.X /= waleLength
                    waleDirection.Y /= waleLength
                End If

                ' Step 4: Find the horizontal vector normal to the section direction
                Dim xAxisOnHorizontalPlane As New MOD_NodeClass.NODE(False) With {
                      .X = -waleDirection.Y,
                      .Y = waleDirection.X,
                      .Z = 0.0F
                        }

                ' Step 5: Calculate the angle between the waler and the start cut vector
                Dim localZeroAnglelinAngle As Double
                Dim tiltGamma As Double
                Dim TANgamma As Double

                ' Step 0
                Dim NNOrigen As New MOD_NodeClass.NODE(False)

                ' Step 1
                ' calculate the angle between the waler and the start cut vector
                localZeroAnglelinAngle = Mod_Math.FindAngle_From3Points(NNOrigen, CVector, globalCutVectorStart)

                ' STEP3
                tiltGamma = Math.PI / 2 + localZeroAnglelinAngle

                '  calculate the tangent of the tilt
                TANgamma = Math.Tan(tiltGamma)

                ' The cut normal lies in the local YZ plane, with local Z along the waler and
                ' local Y horizontal, so the cut is a miter seen in plan. Math.Tan works in
                ' radians, and tan(π/2 + θ) equals -cot θ. An angle of 90° between the waler and
                ' the cut vector gives γ = π, a tangent of 0 and the square normal (0,0,-1). An
                ' angle of 45° gives a tangent of -1 and the normal (0,1,-1). As the angle nears 0
                ' the tangent grows without bound.
                result.AppendLine(FormattableString.Invariant($"#{entityId}= IFCDIRECTION(({0},{-TANgamma},{-1}));")) 'plane normal direction pointing outward from column i.e away from column 1
                Dim startPointUpRefNormalID As Integer = entityId
                entityId += 1

                ' -- Cutter at start (invert plane normal to cut away from start)

                ' Local origin and normal plane
                Dim cutPointWallExtrusion1OriginID As Integer
                ' The origin was pulled back by maxdimA, so z = maxdimA in extrusion coordinates
                ' is the NN1 position, and the start cut passes through the start node.
                result.AppendLine(FormattableString.Invariant($"#{entityId}= IFCCARTESIANPOINT((0.0,0.0,{maxdimA}));"))
                cutPointWallExtrusion1OriginID = entityId
                entityId += 1

                ' Define cutting Geometry Axes
                result.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{cutPointWallExtrusion1OriginID},#{startPointUpRefNormalID},#12);")
                ' The plane placement written above uses entity #12 as its RefDirection, and that
                ' record must already exist in the file.
                Dim cutPointWallExtrusion1PlacementID As Integer = entityId
                entityId += 1

                ' Use the cutting Geometry Axes to generate a cutting plane
                result.AppendLine($"#{entityId}= IFCPLANE(#{cutPointWallExtrusion1PlacementID});")
                Dim cutPointWallExtrusion1PlaneID As Integer = entityId
                entityId += 1

                'generate the Internal Section
                result.AppendLine($"#{entityId}= IFCHALFSPACESOLID(#{cutPointWallExtrusion1PlaneID},.F.);") ' using the half space FALSE reference true
                Dim cutPointWallExtrusion1HalfSpaceID As Integer = entityId
                entityId += 1

                ' Both cut normals point toward local -Z. The .F. flag on the start half space
                ' puts the removed material on the normal side, which is the start extension.
                ' Swapping the flag would remove the beam body instead.
                result.AppendLine($"#{entityId}= IFCBOOLEANCLIPPINGRESULT(.DIFFERENCE.,#{ResultID},#{cutPointWallExtrusion1HalfSpaceID});")
                ResultID = entityId
                entityId += 1
            End If
            ' END CUTTING START

            ' CREATE END CUTTING
            If AllowCutEnd Then

                ' Step 1: Calculate the primary direction vector (horizontal, pointing from NN1 to NN2)
                Dim waleEndDirection As New MOD_NodeClass.NODE(False) With {
                    .X = NN2.X - NN1.X,
                    .Y = NN2.Y - NN1.Y,
                    .Z = 0
                }


                ' Step 3: Normalize the horizontal direction
                Dim waleEndLength As Double = Math.Sqrt(waleEndDirection.X ^ 2 + waleEndDirection.Y ^ 2)
                ' On a vertical waler the direction stays near zero, so the perpendicular below is
                ' also near zero when it enters the angle calculation.
                If waleEndLength > 0.00001 Then
                    waleEndDirection.X /= waleEndLength
                    waleEndDirection.Y /= waleEndLength
                End If

                ' Step 4: Find the horizontal vector normal to the section direction
                Dim xAxisOnHorizontalEndSectionPlane As New MOD_NodeClass.NODE(False) With {
                      .X = waleEndDirection.Y,
                      .Y = -waleEndDirection.X,
                      .Z = 0.0F
                        }

                ' Step 5: Calculate the angle between the end cut vector and the horizontal normal
                Dim waleEndVector As New MOD_NodeClass.NODE(False)

                ' Step 0 USE the line node from the last section to cut the end of the next 
                Dim localEndZeroAnglelinAngle As Double = Mod_Math.FindAngle_From3Points(waleEndVector, globalCutVectorEnd, xAxisOnHorizontalEndSectionPlane)


                ' STEP3
                Dim tanEndGamma As Double = Math.Tan(localEndZeroAnglelinAngle)
                ' Unlike the start cut, this angle is measured against the horizontal
                ' perpendicular, not the waler. An angle of 0 gives a tangent of 0 and a square
                ' cut, and an angle near 90° makes the tangent grow without bound.
                result.AppendLine(FormattableString.Invariant($"#{entityId}= IFCDIRECTION(({0},{-tanEndGamma},{-1}));")) 'plane normal direction pointing outward from column i.e away from column 1
                Dim endPointUpRefNormalID As Integer = entityId
                entityId += 1


                ' Local origin of the cutting plane
                Dim cutPointWallEndExtrusionOriginID As Integer
                ' With a start cut the origin sits maxdimA behind NN1; without one it sits at NN1.
                ' In both cases z = beamLength - maxdimA lands on NN2.
                result.AppendLine(FormattableString.Invariant($"#{entityId}= IFCCARTESIANPOINT((0.0,0.0,{beamLength - maxdimA}));"))
                cutPointWallEndExtrusionOriginID = entityId
                entityId += 1

                ' Define cutting Geometry Axes
                result.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{cutPointWallEndExtrusionOriginID},#{endPointUpRefNormalID},#12);")
                Dim cutPointWallEndExtrusionPlacementID As Integer = entityId
                entityId += 1

                ' Use the cutting Geometry Axes to generate a cutting plane at the end
                result.AppendLine($"#{entityId}= IFCPLANE(#{cutPointWallEndExtrusionPlacementID});")
                Dim cutPointWallEndExtrusionPlaneID As Integer = entityId
                entityId += 1

                'generate the Internal Section
                result.AppendLine($"#{entityId}= IFCHALFSPACESOLID(#{cutPointWallEndExtrusionPlaneID},.T.);")
                Dim cutPointWallEndExtrusionHalfSpaceID As Integer = entityId
                entityId += 1

                ' The .T. flag puts the removed material on the side away from the -Z normal,
                ' which is the part past the end node.
                result.AppendLine($"#{entityId}= IFCBOOLEANCLIPPINGRESULT(.DIFFERENCE.,#{ResultID},#{cutPointWallEndExtrusionHalfSpaceID});")
                ResultID = entityId
                entityId += 1

            End If

            ' END CUTTING OPERATION
            Dim repTypePRE As String
            ' Under the IFC representation types, a body wrapped in boolean clipping results is
            ' labelled Clipping and a bare extrusion SweptSolid.
            If AllowCutStart OrElse AllowCutEnd Then
                repTypePRE = "Clipping"
            Else
                repTypePRE = "SweptSolid"
            End If


            ' Define shape representation
            result.AppendLine($"#{entityId}= IFCSHAPEREPRESENTATION(#{contextId},'Body','{repTypePRE}',(#{ResultID}));")
            Dim bodyShapeRepID As Integer = entityId
            entityId += 1

            ' Define product definition
            result.AppendLine($"#{entityId}= IFCPRODUCTDEFINITIONSHAPE($,$,(#{bodyShapeRepID}));")
            Dim productDefID As Integer = entityId
            entityId += 1

            ' Create beam element with enhanced naming - USING CACHED PROFILE
            Dim brGUID As String = GenerateIFCGUID()
            ' The second argument, #4, fills the IFC OwnerHistory slot and must refer to an
            ' existing record.
            result.AppendLine($"#{entityId}= IFCBEAM('{brGUID}',#4,'{wsec.BM.DES}','DeepEX Waler Beam',$,#{itemPlacementId},#{productDefID},'Tag',$);")
            ' Assign to global variable
            walerId = entityId
            entityId += 1

            ' STORE MATERIAL ASSOCIATION FOR THIS WALER
            Dim walerMaterialIndex As Integer = Math.Max(wsec.SteelMatIndex, 0)
            ' A negative SteelMatIndex is recorded as material 0.
            StoreWalerMaterialAssociation(walerId, walerMaterialIndex, wsec.BM.DES)


            Return result.ToString()
        End Function

        ''' <summary>
        ''' Writes one beam for each of wsec.nBeams, each with its own placement, solid and cuts,
        ''' then an element assembly that groups them. Each beam uses 13, 19 or 25 ids as in the
        ''' single export, and the assembly and group add 2 more. walerId receives the assembly id
        ''' and WalerPlacementID the storey placement.
        ''' </summary>
        Public Shared Function ExportMultipleSteelHBeams3D_Waler(ByRef S3 As MOD_Wales3D.WaleSegment, ByRef wsec As MOD_Wales.WaleSection, ByRef NN1 As MOD_NodeClass.NODE, ByRef NN2 As MOD_NodeClass.NODE, ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef entityId As Integer, ByRef contextId As Integer, ByRef storeyPlacementId As Integer, ByRef walerId As Integer, ByRef globalCutVectorStart As MOD_NodeClass.NODE, ByRef globalCutVectorEnd As MOD_NodeClass.NODE, Optional ByVal AllowCutStart As Boolean = True, Optional ByVal AllowCutEnd As Boolean = True, Optional ByRef WalerPlacementID As Integer = -1) As String
            Dim result As New System.Text.StringBuilder()

            ' Unit system - use the same STEEL gap for output on screen
            Dim UnitFactor As Double = 1.0
            Dim UnitFactor_InchWidth As Double = P3.GeneralInfo.ConvDX

            ' REPAIR: If DeepEx UnitSystem is Imperial, then convert from feet to meters
            If P3.GeneralInfo.UnitSystem = 1 Then
                UnitFactor = (0.3048)
                UnitFactor_InchWidth = P3.GeneralInfo.ConvDX * (0.3048) ' Convert gap to meters consistent with length unit
            End If

            ' Objective → These steel sections are assembled to create a waler (steel frame member).
            ' The H-beam for walings used in construction typically has a width (bf) equal to its height (D)
            ' - just like a square column. 
            ' This "make it nice" effect is often deliberate and purely for aesthetic reasons.
            ' Get or create the beam profile with clipping support
            ' STEP 1: get waler cross section  and convert to meter

            Dim profileRef As Integer = GetOrCreateSteelBeamProfile(wsec.BM, entityId, UnitFactor_InchWidth, WaleProfiles, WalerProfileContentStorage, "WALERSEC_")

            ' get properties in meters
            Dim profileDepth As Double = wsec.BM.D * UnitFactor_InchWidth
            Dim flangeWidth As Double = wsec.BM.bf * UnitFactor_InchWidth
            Dim webThickness As Double = wsec.BM.tw * UnitFactor_InchWidth
            Dim flangeThickness As Double = wsec.BM.tf * UnitFactor_InchWidth

            ' Ensure minimum dimensions
            If profileDepth < 0.001 Then profileDepth = 0.2
            If flangeWidth < 0.001 Then flangeWidth = 0.1
            If webThickness < 0.00001 Then webThickness = 0.01
            If flangeThickness < 0.00001 Then flangeThickness = 0.01

            ' Assume that the waler section has a nBeam beams
            Dim nBeams As Integer = wsec.nBeams
            ' The gap uses the section scale, like the flange width. Example: 2 beams with a 0.3 m
            ' flange and a 0.1 m gap give a total width of 0.7 and a start offset of -0.35 + 0.15
            ' = -0.2, so the beam centres sit at -0.2 and +0.2.
            Dim gap As Double = wsec.Cclear * UnitFactor_InchWidth


            ' TOTAL WIDTH OF THE COMPOSITE 
            Dim totalWidth As Double = nBeams * flangeWidth + (nBeams - 1) * gap
            ' Starting offset to center the group
            Dim startYOffset As Double = -totalWidth / 2 + flangeWidth / 2

            ' The length is extended by this amount at each cut end to ensure no gaps
            ' between waler beams or horizontal bracings. This dimension needs to be known
            ' globally so that the system can make the necessary calculations for proper joining.
            Dim maxdimA As Double = Math.Max(profileDepth, flangeWidth)

            ' STEP 2
            ' Calculate beam length and position - scale by unit factor
            ' Raw lenth
            Dim RawLength As Double = Mod_Math.Node_Distance(NN2, NN1) * UnitFactor
            ' adjust
            Dim beamLength As Double
            If AllowCutStart Then
                beamLength = RawLength + maxdimA
            Else
                beamLength = RawLength
            End If

            If AllowCutEnd Then
                beamLength = beamLength + maxdimA
            Else
                beamLength = beamLength
            End If

            ' Create LOCAL UNIT TRANSFORMATION PLACEMENT (IFCAXIS2PLACEMENT3D) BY CONVERTING IT 
            ' FROM PROJECT SPACE TO LOCAL SPACE OF THE HORIZONTAL ELEMENT


            ' STEP 3: Waler Orientation
            ' CUSTOM NODE TO REFLECT APPROPRIATE ORIENTATION
            Dim CVector As New MOD_NodeClass.NODE(False) With {
                .X = NN2.X - NN1.X,
                .Y = NN2.Y - NN1.Y,
                .Z = NN2.Z - NN1.Z
            }

            ' Apply unit conversion to orientation vector
            CVector.X *= UnitFactor
            CVector.Y *= UnitFactor
            CVector.Z *= UnitFactor

            ' STEP 4
            ' Define placement of the Frame Structure in Project Space
            ' GENERATE THE LOCAL COORDIANTE SYSTEM BASIS [coorSystemW]
            Dim Length As Double = Math.Sqrt(CVector.X ^ 2 + CVector.Y ^ 2 + CVector.Z ^ 2)

            ' normalize 
            Dim CVector_normalized As New MOD_NodeClass.NODE(False) With {
                .X = CVector.X / Length, ' Normalized extrusion direction
                .Y = CVector.Y / Length,
                .Z = CVector.Z / Length
            }

            ' ONE PROFILE IS ALLOCATED TO THE COMPOSITE ASSEMBLY
            Dim normalVector As New MOD_NodeClass.NODE(False) With {
                .X = 0.0,
                .Y = 0.0,
                .Z = 1.0
            }

            ' finally create 
            Dim WALERList As New List(Of Integer)
            ' With nBeams of 0 or less the loop writes nothing, yet the assembly and a group with
            ' an empty member list are still written.
            For i As Integer = 0 To nBeams - 1

                ' The offset is added to the Z coordinate of the start point, so the beams stack
                ' vertically, one flange width plus gap apart, centred on the node elevation. A
                ' single beam has offset 0.
                Dim beamYOffset As Double = startYOffset + i * (flangeWidth + gap)

                If AllowCutStart = False Then

                    result.AppendLine(FormattableString.Invariant($"#{entityId}= IFCCARTESIANPOINT(({NN1.X * UnitFactor},{NN1.Y * UnitFactor},{NN1.Z * UnitFactor + beamYOffset}));"))

                Else
                    ' create the unit vector along the waler
                    Dim startUnitVector As MOD_NodeClass.NODE = CVector.Clone(False)
                    startUnitVector.X *= 1 / Length
                    startUnitVector.Y *= 1 / Length
                    startUnitVector.Z *= 1 / Length

                    result.AppendLine(FormattableString.Invariant($"#{entityId}= IFCCARTESIANPOINT(({((NN1.X * UnitFactor) - (startUnitVector.X * maxdimA))},{((NN1.Y * UnitFactor) - (startUnitVector.Y * maxdimA))},{(((NN1.Z * UnitFactor) + beamYOffset) - (startUnitVector.Z * maxdimA))}));"))

                End If
                Dim startCutPointOriginID As Integer = entityId
                entityId += 1


                ' Directional vectors
                result.AppendLine(FormattableString.Invariant($"#{entityId}= IFCDIRECTION(({CVector_normalized.X},{CVector_normalized.Y},{CVector_normalized.Z}));"))
                Dim refDirectionID As Integer = entityId
                entityId += 1

                ' Directional vectors
                result.AppendLine(FormattableString.Invariant($"#{entityId}= IFCDIRECTION(({normalVector.X},{normalVector.Y},{normalVector.Z}));"))
                Dim axisDirectionID As Integer = entityId
                entityId += 1

                result.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{startCutPointOriginID},#{refDirectionID},#{axisDirectionID});")
                Dim axis3DExtrudRefID As Integer = entityId
                entityId += 1


                result.AppendLine($"#{entityId}= IFCLOCALPLACEMENT(#{storeyPlacementId},#{axis3DExtrudRefID});")
                Dim itemPlacementId As Integer = entityId
                entityId += 1

                ' Define beam position - no elevation needed since storey placement handles that

                result.AppendLine($"#{entityId}= IFCCARTESIANPOINT((0.0,0.0,0.0));")
                Dim NLocOriginID As Integer = entityId
                entityId += 1

                result.AppendLine($"#{entityId}= IFCDIRECTION((0.0,0.0,1.0));") ' Always extrude in Z direction in local space
                Dim NLocDID As Integer = entityId
                entityId += 1

                result.AppendLine($"#{entityId}= IFCDIRECTION((1.0,0.0,0.0));")
                Dim NLocXID As Integer = entityId
                entityId += 1

                result.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{NLocOriginID},#{NLocDID},#{NLocXID});")
                Dim NPlacementID As Integer = entityId
                entityId += 1

                result.AppendLine(FormattableString.Invariant($"#{entityId}= IFCEXTRUDEDAREASOLID(#{profileRef},#{NPlacementID},#{NLocDID},{beamLength});"))
                Dim outExtrudeID As Integer = entityId
                entityId += 1

                ' Create cutting planes at both ends for proper miter cuts
                ' Every section end does not need to be cut
                Dim ResultID As Integer = outExtrudeID

                If AllowCutStart Then
                    ' DIRECTION AND oblique angle

                    ' Step 1: Calculate the primary direction vector (horizontal, pointing from NN1 to NN2)
                    Dim waleDirection As New MOD_NodeClass.NODE(False) With {
                       .X = NN2.X - NN1.X,
                       .Y = NN2.Y - NN1.Y,
                       .Z = 0
                    }

                    ' Step 3: Normalize the horizontal direction
                    Dim waleLength As Double = Math.Sqrt(waleDirection.X ^ 2 + waleDirection.Y ^ 2)
                    If waleLength > 0.00001 Then
                        waleDirection.X /= waleLength
                        waleDirection.Y /= waleLength
                    End If

                    ' Step 5: Calculate the angle between the waler and the start cut vector
                    Dim normalVect As New MOD_NodeClass.NODE(False) ' vector from node O
                    ' The start-cut angle follows the same rule as in the single-beam export, so
                    ' an angle of 90° gives a square cut.
                    Dim localZeroAnglelinAngle As Double = Mod_Math.FindAngle_From3Points(normalVect, CVector, globalCutVectorStart)

                    ' STEP3
                    Dim tiltGamma As Double = Math.PI / 2 + localZeroAnglelinAngle

                    Dim TANgamma As Double = Math.Tan(tiltGamma)

                    result.AppendLine(FormattableString.Invariant($"#{entityId}= IFCDIRECTION(({0},{-TANgamma},{-1}));")) 'plane normal direction pointing outward from column i.e away from column 1
                    Dim startPointUpRefNormalID As Integer = entityId
                    entityId += 1

                    ' -- Cutter at start (invert plane normal to cut away from start)
                    ' Local origin and normal plane
                    Dim cutPointWallExtrusion1OriginID As Integer

                    result.AppendLine(FormattableString.Invariant($"#{entityId}= IFCCARTESIANPOINT((0.0,0.0,{maxdimA}));"))
                    cutPointWallExtrusion1OriginID = entityId
                    entityId += 1

                    ' Define cutting Geometry Axes
                    result.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{cutPointWallExtrusion1OriginID},#{startPointUpRefNormalID},#12);")
                    Dim cutPointWallExtrusion1PlacementID As Integer = entityId
                    entityId += 1

                    ' Use the cutting Geometry Axes to generate a cutting plane
                    result.AppendLine($"#{entityId}= IFCPLANE(#{cutPointWallExtrusion1PlacementID});")
                    Dim cutPointWallExtrusion1PlaneID As Integer = entityId
                    entityId += 1

                    ' THIS CUT SOLID IS NOW CREATED TO BE REMOVED BY BOOLEAN CLIP
                    ' generate the Internal Section
                    result.AppendLine($"#{entityId}= IFCHALFSPACESOLID(#{cutPointWallExtrusion1PlaneID},.F.);") ' using the half space FALSE reference true
                    Dim cutPointWallExtrusion1HalfSpaceID As Integer = entityId
                    entityId += 1

                    ' Combine the extruded solid and the cutting mass
                    result.AppendLine($"#{entityId}= IFCBOOLEANCLIPPINGRESULT(.DIFFERENCE.,#{ResultID},#{cutPointWallExtrusion1HalfSpaceID});")
                    ResultID = entityId
                    entityId += 1
                End If
                ' END CUTTING START


                ' CREATE END CUTTING
                If AllowCutEnd Then

                    ' Step 1: Calculate the primary direction vector (horizontal, pointing from NN1 to NN2)
                    Dim waleEndDirection As New MOD_NodeClass.NODE(False) With {
                    .X = NN2.X - NN1.X,
                    .Y = NN2.Y - NN1.Y,
                    .Z = 0
                }

                    ' Step 3: Normalize the horizontal direction
                    Dim waleEndLength As Double = Math.Sqrt(waleEndDirection.X ^ 2 + waleEndDirection.Y ^ 2)
                    If waleEndLength > 0.00001 Then
                        waleEndDirection.X /= waleEndLength
                        waleEndDirection.Y /= waleEndLength
                    End If

                    ' Step 4: Find the horizontal vector normal to the section direction
                    Dim xAxisOnHorizontalEndSectionPlane As New MOD_NodeClass.NODE(False) With {
                          .X = waleEndDirection.Y,
                          .Y = -waleEndDirection.X,
                          .Z = 0.0F
                            }

                    ' Step 5: Calculate the angle between the end cut vector and the horizontal normal
                    Dim waleEndVector As New MOD_NodeClass.NODE(False)

                    ' Step 0 USE the line node from the last section to cut the end of the next 
                    Dim localEndZeroAnglelinAngle As Double = Mod_Math.FindAngle_From3Points(waleEndVector, globalCutVectorEnd, xAxisOnHorizontalEndSectionPlane)


                    ' STEP3
                    Dim tanEndGamma As Double = Math.Tan(localEndZeroAnglelinAngle)
                    result.AppendLine(FormattableString.Invariant($"#{entityId}= IFCDIRECTION(({0},{-tanEndGamma},{-1}));")) 'plane normal direction pointing outward from column i.e away from column 1
                    Dim endPointUpRefNormalID As Integer = entityId
                    entityId += 1


                    ' Local origin of the cutting plane
                    Dim cutPointWallEndExtrusionOriginID As Integer
                    result.AppendLine(FormattableString.Invariant($"#{entityId}= IFCCARTESIANPOINT((0.0,0.0,{beamLength - maxdimA}));"))
                    cutPointWallEndExtrusionOriginID = entityId
                    entityId += 1

                    ' Define cutting Geometry Axes
                    result.AppendLine($"#{entityId}= IFCAXIS2PLACEMENT3D(#{cutPointWallEndExtrusionOriginID},#{endPointUpRefNormalID},#12);")
                    Dim cutPointWallEndExtrusionPlacementID As Integer = entityId
                    entityId += 1

                    ' Use the cutting Geometry Axes to generate a cutting plane at the end
                    result.AppendLine($"#{entityId}= IFCPLANE(#{cutPointWallEndExtrusionPlacementID});")
                    Dim cutPointWallEndExtrusionPlaneID As Integer = entityId
                    entityId += 1

                    ' THIS CUT SOLID IS NOW CREATED TO BE REMOVED BY BOOLEAN CLIP
                    ' generate the Internal Section
                    result.AppendLine($"#{entityId}= IFCHALFSPACESOLID(#{cutPointWallEndExtrusionPlaneID},.T.);")
                    Dim cutPointWallEndExtrusionHalfSpaceID As Integer = entityId
                    entityId += 1

                    ' Combine the extruded solid and the cutting mass
                    result.AppendLine($"#{entityId}= IFCBOOLEANCLIPPINGRESULT(.DIFFERENCE.,#{ResultID},#{cutPointWallEndExtrusionHalfSpaceID});")
                    ResultID = entityId
                    entityId += 1

                End If


                ' END CUTTING OPERATION
                Dim repTypePRE As String
                If AllowCutStart OrElse AllowCutEnd Then
                    repTypePRE = "Clipping"
                Else
                    repTypePRE = "SweptSolid"
                End If


                ' Define shape representation
                result.AppendLine($"#{entityId}= IFCSHAPEREPRESENTATION(#{contextId},'Body','{repTypePRE}',(#{ResultID}));")
                Dim bodyShapeRepID As Integer = entityId
                entityId += 1

                ' Define product definition
                result.AppendLine($"#{entityId}= IFCPRODUCTDEFINITIONSHAPE($,$,(#{bodyShapeRepID}));")
                Dim productDefID As Integer = entityId
                entityId += 1

                ' Create beam element with enhanced naming - USING CACHED PROFILE
                Dim brGUID As String = GenerateIFCGUID()
                ' Names get a 1-based suffix, so 2 beams give _1 and _2, and the material record
                ' below uses the same names.
                result.AppendLine($"#{entityId}= IFCBEAM('{brGUID}',#4,'{wsec.BM.DES}_{i + 1}','DeepEX Waler Beam {i + 1} of {nBeams}',$,#{itemPlacementId},#{productDefID},'Tag',$);")
                Dim beamElementId As Integer = entityId
                entityId += 1

                ' STORE THIS BEAM FOR THE ASSEMBLY
                WALERList.Add(beamElementId)
                ' Add material information for this composite sub-beam
                Dim materialIndex As Integer = Math.Max(wsec.SteelMatIndex, 0)
                ' Store association between WALER and material index
                StoreWalerMaterialAssociation(beamElementId, materialIndex, $"{wsec.BM.DES}_{i + 1}")
            Next
            ' END FOR NEXT AFTER WRITING THE BEAM ELEMENTS

            ' CREATE AN ASSEMBLY GROUP OF THE BEAM MEMBERS STORED IN WALERLIST for this waler section

            ' ASSIGN A NEW GUID FOR THE COMPOSITE WALER
            Dim assemblyGUID As String = GenerateIFCGUID()

            ' The assembly takes the storey placement and has no representation. Its members are
            ' tied to it only through the aggregation record that follows.
            result.AppendLine($"#{entityId}= IFCELEMENTASSEMBLY('{assemblyGUID}',#4,'{wsec.BM.DES}_ASSEMBLY','Multiple H-Beam Waler Assembly ({nBeams} beams)',$,#{storeyPlacementId},$,$,$,.NOTDEFINED.);")
            Dim assemblyId As Integer = entityId
            entityId += 1

            ' collect child members and create an aggregation linking them to this assemby
            result.AppendLine($"#{entityId}= IFCRELAGGREGATES('{GenerateIFCGUID()}',#4,$,$,#{assemblyId},({String.Join(",", WALERList.Select(Function(id) $"#{id}"))}));")
            ' The aggregation record's id is not kept, and callers get the assembly id.
            entityId += 1

            ' store the assembly and its id for future use
            WalerAssemblies(assemblyId) = WALERList
            ' SET GLOBAL VARIABLES FOR OTHER METHODS
            WalerPlacementID = storeyPlacementId ' for the beam gap
            ' walerId holds the assembly id here, not a beam id. The member beam ids are stored in
            ' WalerAssemblies under that key, replacing any earlier list.
            walerId = assemblyId

            Return result.ToString()
        End Function

    End Class

End Module
End Namespace
