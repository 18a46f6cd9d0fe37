' Builds IFC STEP entity lines, one text line per entity, for the wall sections and panels of a
' DeepEX 3D export, and appends them to StringBuilders. Every routine takes the caller's entity
' counter ByRef, writes each new entity as "#n=", then increments the counter, so IDs stay unique
' and in sequence across calls. GetOrCreateWallSectionID caches one ID per wall-section key and
' reads the wall type to choose steel, concrete, timber, sheet-pile or SPTC components. The
' component helpers each append a profile and an IFCBEAMTYPE and return the type's ID. When more
' than one component results, they are grouped under an IFCELEMENTASSEMBLY, and material links for
' each component are collected in shared lists for later use.
Namespace DEEPEX2014
Partial Module MOD_BIM_JSON_Export

    Partial Public Class ExportDeepEX3DtoJSONBIM

        ' Add panel properties IFCPROPERTYSET (default Pset_TIMBERSHEET)
        Private Shared Function CreateGeneralPanelProperties(ByRef panelId As Integer,
                                                                ByRef wallSection As MOD_Walls.Wall,
                                                                ByRef panelLength As Double, ByRef panelThickness As Double, ByRef panelHeight As Double,
                                                                ByRef entityId As Integer, Optional GENERAL_DESCRIBE As String = "TIMBERSHEET") As String

            ' Emits seven IFCPROPERTYSINGLEVALUE lines, then one IFCPROPERTYSET and one
            ' IFCRELDEFINESBYPROPERTIES, so nine IDs are consumed. For example, entityId 100 gives
            ' properties #100–#106, the set #107 and the relationship #108, and leaves the
            ' caller's counter at 109.
            Dim propertiesContent As New System.Text.StringBuilder()

            ' Create general panel IFCPROPERTYSET
            Dim propertyIds As New List(Of Integer)

            ' Add SPTCComponent
            propertiesContent.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('SPTCComponent',$,IFCTEXT('CONCRETE_PANEL'),$);")
            ' Each property ID is recorded before the counter moves on, so the property set built
            ' below can list exactly the entities written here.
            propertyIds.Add(entityId)
            entityId += 1

            ' Formats with "F3" and the invariant culture so the value always uses a '.' decimal
            ' point, as STEP requires, whatever the machine locale; 2.5 becomes "2.500".
            propertiesContent.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('PanelLength',$,IFCREAL({panelLength.ToString("F3", System.Globalization.CultureInfo.InvariantCulture)}),$);")
            propertyIds.Add(entityId)
            entityId += 1

            propertiesContent.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('PanelThickness',$,IFCREAL({panelThickness.ToString("F3", System.Globalization.CultureInfo.InvariantCulture)}),$);")
            propertyIds.Add(entityId)
            entityId += 1

            propertiesContent.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('PanelHeight',$,IFCREAL({panelHeight.ToString("F3", System.Globalization.CultureInfo.InvariantCulture)}),$);")
            propertyIds.Add(entityId)
            entityId += 1

            ' Volume is the product of the three inputs, in whatever units they are passed in; 2 ×
            ' 0.6 × 10 gives "12.000".
            propertiesContent.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('PanelVolume',$,IFCREAL({(panelLength * panelThickness * panelHeight).ToString("F3", System.Globalization.CultureInfo.InvariantCulture)}),$);") ' Calculate volume
            propertyIds.Add(entityId)
            entityId += 1

            ' Additional
            propertiesContent.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('InstallationMethod',$,IFCTEXT('TREMIED_CONCRETE'),$);")
            propertyIds.Add(entityId)
            entityId += 1

            propertiesContent.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('WallSystemType',$,IFCTEXT('SPTC'),$);")
            propertyIds.Add(entityId)
            entityId += 1

            ' Single quotes in the name are doubled, which is how STEP escapes them inside a
            ' string. A Nothing name interpolates to an empty string, so the output becomes ''.
            propertiesContent.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('WallSectionName',$,IFCTEXT('{wallSection.Name?.Replace("'", "''")}'),$);")
            propertyIds.Add(entityId)
            entityId += 1

            ' Create the PropertySet
            If propertyIds.Count > 0 Then
                ' Turns the collected IDs into a STEP reference list such as "#100,#101,#102" for
                ' the set's property tuple.
                Dim propertyList = String.Join(",", propertyIds.Select(Function(id) $"#{id}"))
                ' The set name is prefixed with "Pset_", so the default argument gives
                ' 'Pset_TIMBERSHEET' and the description 'TIMBERSHEET properties'.
                propertiesContent.AppendLine($"#{entityId}= IFCPROPERTYSET('{GenerateIFCGUID()}',#4,'Pset_{GENERAL_DESCRIBE}','{GENERAL_DESCRIBE} properties',({propertyList}));")

                ' Create relationship between panel and properties
                Dim propertySetId = entityId
                ' The set's ID is captured before the increment, so the relationship on the next
                ' line can point back to it.
                entityId += 1
                ' The relationship attaches the property set to the single panel entity passed in
                ' as panelId.
                propertiesContent.AppendLine($"#{entityId}= IFCRELDEFINESBYPROPERTIES('{GenerateIFCGUID()}',#4,'{GENERAL_DESCRIBE} Panel Properties','Defines {GENERAL_DESCRIBE} panel properties',(#{panelId}),#{propertySetId});")
                entityId += 1
            End If

            ' Returns the text instead of appending it to shared storage, so the caller decides
            ' where these lines go. The counter has already moved past them either way.
            Return propertiesContent.ToString()

        End Function

        '=============================================================
        '   MODULAR WALL SECTION EXPORT HELPER FUNCTIONS
        '=============================================================

        ' Enhanced wall section material association tracking

        ' Wall section profile mapping - tracks all profiles used in wall sections with their material assignments

        ' Wall section assembly mapping - tracks IFCELEMENTASSEMBLY entities and their component members

        ' Get or create the IFC entity ID that represents a wall section
        Public Shared Function GetOrCreateWallSectionID(ByRef wsec As MOD_Walls.Wall, ByRef convDX As Double, ByRef entityID As Integer, ByRef P3 As Project3D_Deep, ByRef MyWallSectionProfiles As Dictionary(Of String, Integer), ByRef MyWallSectionProfileContentStorage As Text.StringBuilder, ByRef WallSectionIndex As Integer) As Integer

            ' The key identifies the wall section in the cache shared with the caller, so wall
            ' sections that produce the same key share one exported ID.
            Dim WallSecKey As String = GetWallSectionProfileKey(wsec, "WALLSEC")

            ' A cache hit returns the stored ID and writes nothing, and the entity counter is left
            ' unchanged.
            If MyWallSectionProfiles.ContainsKey(WallSecKey) Then
                Return MyWallSectionProfiles.Item(WallSecKey)

            Else
                ' conv stays 1 unless the project is metric. In this method it is passed only to
                ' the sheet-pile handler.
                Dim conv As Double = 1
                If P3.GeneralInfo.UnitSystem = UnitSystemEnum.Metric Then
                    conv = 0.3048
                End If

                ' The wall-type class supplies the capability flags used below (steel beam, timber
                ' MAT, plain concrete, double channel). An index outside the WallTypeClasses
                ' collection would throw here.
                Dim MyWGC As WallTypeClass = WallTypeClasses(wsec.WallTypeClassIndex)

                ' Check if wall section uses steel beam or MAT or other complex components
                Dim HasSteelBeam As Boolean = False
                Dim HasReinforcement As Boolean = False
                Dim HasConcrete As Boolean = False
                Dim HasTimber As Boolean = False
                Dim HasSteelMember As Boolean = False
                Dim HasSheetPile As Boolean = False
                Dim HasSPTCwall As Boolean = False
                Dim WB As MOD_SteelBeams.SteelBeam
                WB = Nothing
                Dim FillConc As MOD_ConcreteSections.ConcreteSection = Nothing
                Dim FillTimbSec As MOD_TimberSections.TimberSection = Nothing
                Dim PipeDiameter As Double = -1
                Dim PipeType As Integer = -1 ' 0=Casing, 2=Core
                Dim SmallerComponentIDs As List(Of Integer)


                ' This Select only sets flags and builds the fill sections. The blocks after it
                ' emit the components in a fixed order: steel, concrete, timber, sheet pile, then
                ' SPTC. That order decides both the ID sequence and the order inside the assembly.
                Select Case wsec.WallType


                    ' A soldier pile can end up with a steel beam plus optional concrete fill, a
                    ' timber MAT, or, when it has no beam, a concrete pile.
                    Case 0 ' Cantilever (Soldier pile)

                        ' We must test to determine if this wall section uses a steel beam
                        HasSteelBeam = MyWGC.UsesSteelBeam

                        If HasSteelBeam Then

                            ' The beam object is kept for the steel helper below, which builds its
                            ' profile and name from it.
                            WB = wsec.Beam

                            '=========================================
                            '     USING A DOUBLE STEEL FLAG
                            '=========================================
                            HasSteelMember = MyWGC.IsDoubleSteelChannel()

                            ' Wall type 43 forces the double-member flag even when the class does
                            ' not report a double channel. The flag only changes the beam type's
                            ' name and description.
                            If MyWGC.WallType = 43 Then
                                HasSteelMember = True
                            End If

                            ' Concrete fill comes either from the explicit fill option or from an
                            ' external concrete soldier pile. In both cases it is a rectangular
                            ' section whose H is the wall width scaled by ConvLD, and it is named
                            ' with a "_ConcreteFill" suffix.
                            If wsec.FillWConcrete Then
                                HasConcrete = True
                                FillConc = New MOD_ConcreteSections.ConcreteSection(0) ' make a new one

                                FillConc.Type = MOD_ConcreteSections.ConcreteSection.Section_Type_Rectangular
                                FillConc.H = wsec.W * P3.GeneralInfo.ConvLD
                                FillConc.Name = wsec.Name & "_ConcreteFill"
                                FillConc.ConcMatIndex = wsec.ConcMatIndex
                            Else
                                If wsec.HasExternalConcreteSoldierPile(P3.GeneralInfo) Then
                                    HasConcrete = True
                                    FillConc = New MOD_ConcreteSections.ConcreteSection(0) ' make a new one

                                    FillConc.Type = MOD_ConcreteSections.ConcreteSection.Section_Type_Rectangular
                                    FillConc.H = wsec.W * P3.GeneralInfo.ConvLD
                                    FillConc.Name = wsec.Name & "_ConcreteFill"
                                    FillConc.ConcMatIndex = wsec.ConcMatIndex
                                End If
                            End If

                        End If

                        ' Checked separately from the steel-beam test, so a class that uses both a
                        ' steel beam and a timber MAT gets both components.
                        If MyWGC.UsesTimberMAT Then 'Mat Slab - read timber section information as the Fill Section
                            HasTimber = True

                            FillTimbSec = New MOD_TimberSections.TimberSection
                            FillTimbSec.TimbMatIndex = wsec.TimberMatIndex

                            ' Only class indexes 33 and 42 set D, b and the section type here.
                            ' Other indexes leave those fields as the constructor initialised
                            ' them.
                            Select Case wsec.WallTypeClassIndex


                                Case 33 ' Mat slab wall
                                    FillTimbSec.D = wsec.W * P3.GeneralInfo.ConvLD 'mat slab width in user units
                                    FillTimbSec.b = wsec.W * P3.GeneralInfo.ConvLD

                                    FillTimbSec.SectionType = TimberTypes.SquareI
                                Case 42 ' Lagged beam - round timber
                                    FillTimbSec.SectionType = TimberTypes.Circular
                                    FillTimbSec.D = wsec.W * P3.GeneralInfo.ConvLD 'mat slab width in user units
                                    FillTimbSec.b = wsec.W * P3.GeneralInfo.ConvLD

                            End Select

                            FillTimbSec.Name = wsec.Name

                        Else
                            ' A soldier pile with neither a beam nor a timber MAT is exported as a
                            ' concrete pile named after the wall section itself, with no suffix.
                            If HasSteelBeam = False Then
                                HasConcrete = True

                                FillConc = New MOD_ConcreteSections.ConcreteSection(0)

                                FillConc.Type = MOD_ConcreteSections.ConcreteSection.Section_Type_Rectangular 'drilled cast in place pile wall(assumed)
                                FillConc.H = wsec.W * P3.GeneralInfo.ConvLD 'Drilled Pile width in user units
                                FillConc.Name = wsec.Name
                                FillConc.ConcMatIndex = wsec.ConcMatIndex

                                ' A class that is not plain concrete marks the pile as reinforced.
                                ' This changes the concrete component's description to "Reinforced
                                ' Concrete Component".
                                If MyWGC.IsPlainConcrete = False Then ' soldier pile without beam must have reinforcement
                                    HasReinforcement = True
                                    If wsec.UseReinforcement Then
                                    End If
                                End If
                            End If
                        End If

                    ' Only class index 7 yields a sheet-pile component. Any other tangent wall
                    ' sets no flags, so the method goes on to the no-component branch below.
                    Case 1 '"Tangent Pile Wall"

                        If wsec.WallTypeClassIndex = 7 Then ' Steel pile tangent wall
                            HasSheetPile = True

                        End If

                    ' This case only sets PipeType and raises none of the component flags, so a
                    ' pipe wall also ends in the no-component branch.
                    Case 10 ' Pipe wall
                        If wsec.WallTypeClassIndex = 39 Then
                            PipeType = 0 ' Casing
                        End If
                        If wsec.WallTypeClassIndex = 48 Then
                            PipeType = 2 ' Core
                        End If


                    ' Unlike the soldier-pile case, a secant wall with a steel beam always gets
                    ' concrete fill as well, with no check on a fill option.
                    Case 2 '"Secant Pile Wall"

                        HasSteelBeam = MyWGC.UsesSteelBeam

                        If HasSteelBeam Then

                            WB = wsec.Beam
                            HasSteelMember = MyWGC.IsDoubleSteelChannel()
                            If MyWGC.WallType = 43 Then
                                HasSteelMember = True
                            End If

                            HasConcrete = True

                            FillConc = New MOD_ConcreteSections.ConcreteSection(0) ' make a new one

                            FillConc.Type = MOD_ConcreteSections.ConcreteSection.Section_Type_Rectangular
                            FillConc.H = wsec.W * P3.GeneralInfo.ConvLD
                            FillConc.Name = wsec.Name & "_ConcreteFill"
                            FillConc.ConcMatIndex = wsec.ConcMatIndex

                        Else
                            HasConcrete = True

                            FillConc = New MOD_ConcreteSections.ConcreteSection(0)

                            FillConc.Type = MOD_ConcreteSections.ConcreteSection.Section_Type_Rectangular 'cast in place pile wall(assumed)
                            FillConc.H = wsec.W * P3.GeneralInfo.ConvLD 'secant pile (drilled pile) width in user units
                            FillConc.Name = wsec.Name
                            FillConc.ConcMatIndex = wsec.ConcMatIndex

                            If MyWGC.IsPlainConcrete = False Then ' secant must have reinforcement
                                HasReinforcement = True
                                If wsec.UseReinforcement Then
                                End If
                            End If


                        End If


                    ' Handled exactly like the secant case: with a beam it gets beam plus
                    ' "_ConcreteFill", without one it gets a concrete pile that is reinforced
                    ' unless the class is plain concrete.
                    Case 3 'MIP Secant

                        HasSteelBeam = MyWGC.UsesSteelBeam

                        If HasSteelBeam Then

                            WB = wsec.Beam
                            HasSteelMember = MyWGC.IsDoubleSteelChannel()
                            If MyWGC.WallType = 43 Then
                                HasSteelMember = True
                            End If

                            HasConcrete = True

                            FillConc = New MOD_ConcreteSections.ConcreteSection(0) ' make a new one

                            FillConc.Type = MOD_ConcreteSections.ConcreteSection.Section_Type_Rectangular
                            FillConc.H = wsec.W * P3.GeneralInfo.ConvLD
                            FillConc.Name = wsec.Name & "_ConcreteFill"
                            FillConc.ConcMatIndex = wsec.ConcMatIndex

                        Else
                            HasConcrete = True

                            FillConc = New MOD_ConcreteSections.ConcreteSection(0)

                            FillConc.Type = MOD_ConcreteSections.ConcreteSection.Section_Type_Rectangular
                            FillConc.H = wsec.W * P3.GeneralInfo.ConvLD 'secant pile (drilled pile) width in user units 
                            FillConc.Name = wsec.Name
                            FillConc.ConcMatIndex = wsec.ConcMatIndex

                            If MyWGC.IsPlainConcrete = False Then ' secant must have reinforcement
                                HasReinforcement = True
                                If wsec.UseReinforcement Then
                                End If
                            End If

                        End If


                    ' HasConcrete stays False here, but HasReinforcement being True is enough for
                    ' the concrete block below, which tests the two with OrElse.
                    Case 4 ' Diaphragm

                        HasReinforcement = True

                        'Save the Diaphragm Section
                        FillConc = New MOD_ConcreteSections.ConcreteSection(0)

                        ' The first diaphragm section is copied into the new section, so its type,
                        ' dimensions, name and material index drive the concrete component.
                        wsec.Diaphragm(0).Copy(FillConc)

                    ' SPTC does not use the shared flags. Its own block below builds both the
                    ' steel beam and a separate concrete panel.
                    Case 5 'SPTC

                        HasSPTCwall = True

                        WB = wsec.Beam


                End Select

                ' The IDs of the top-level component types are collected here. The number
                ' collected decides whether an assembly is written.
                SmallerComponentIDs = New List(Of Integer)

                ' Create IFC soldier pile steel component (with double or triangle patterns)
                If HasSteelBeam Then
                    ' The helper advances entityID past the profile and beam type it writes and
                    ' returns the beam type's ID. Only a positive ID is kept and linked to the
                    ' wall's steel material.
                    Dim steelId As Integer = CreateSoldierPileSteelComponent(wsec, WB, HasSteelMember, entityID, MyWallSectionProfileContentStorage, convDX)
                    If steelId > 0 Then
                        SmallerComponentIDs.Add(steelId)
                        ' Store steel-only association
                        StoreWallSectionMaterialAssociation(steelId, wsec.SteelMatIndex, -1, -1, wsec.Name, WallSectionMaterialType.Steel)
                    End If
                End If

                ' Create IFC soldier concrete component (with reinforcement)
                If HasConcrete OrElse HasReinforcement Then
                    ' Every path that sets either flag also assigns FillConc, so FillConc can be
                    ' dereferenced here and on the association line below.
                    Dim concreteId As Integer = CreateSoldierPileConcreteComponent(wsec, FillConc, HasReinforcement, entityID, MyWallSectionProfileContentStorage, convDX, P3.GeneralInfo)
                    If concreteId > 0 Then
                        SmallerComponentIDs.Add(concreteId)
                        ' Store concrete-only association
                        StoreWallSectionMaterialAssociation(concreteId, -1, FillConc.ConcMatIndex, -1, FillConc.Name, WallSectionMaterialType.Concrete)
                    End If
                End If

                ' Create IFC timber component
                If HasTimber Then
                    ' FillTimbSec is set only on the timber-MAT path, which is the only path that
                    ' raises HasTimber.
                    Dim timberId As Integer = CreateSoldierPileTimberComponent(wsec, FillTimbSec, entityID, MyWallSectionProfileContentStorage, convDX)
                    If timberId > 0 Then
                        SmallerComponentIDs.Add(timberId)
                        ' Store timber-only association
                        StoreWallSectionMaterialAssociation(timberId, -1, -1, FillTimbSec.TimbMatIndex, FillTimbSec.Name, WallSectionMaterialType.Timber)
                    End If
                End If

                ' Create IFC sheet pile 
                If HasSheetPile Then
                    ' Unlike the other helpers, this call receives SmallerComponentIDs itself,
                    ' along with WallSectionIndex and conv. Any IDs it contributes are added
                    ' directly to that list.
                    HandleSheetPileInWallSection(wsec, entityID, MyWallSectionProfileContentStorage, convDX, SmallerComponentIDs, WallSectionIndex, conv)
                End If

                ' Create IFC sptc 
                If HasSPTCwall Then

                    ' we must make a beam for the SPTC steel
                    Dim steelId As Integer = CreateSPTCSteelComponent(wsec, WB, entityID, MyWallSectionProfileContentStorage, convDX) ' for SPTC Sections Always make beams for the Steel
                    ' The steel association is named with a "_Steel" suffix, so it can be told
                    ' apart from the concrete panel's association, which uses the "_ConcretePanel"
                    ' name.
                    If steelId > 0 Then
                        SmallerComponentIDs.Add(steelId)
                        ' Store steel-only association
                        StoreWallSectionMaterialAssociation(steelId, wsec.SteelMatIndex, -1, -1, wsec.Name & "_Steel", WallSectionMaterialType.Steel)
                    End If

                    ' Create concrete component
                    Dim ConcPanel As New MOD_ConcreteSections.ConcreteSection(0)

                    ' The panel is square, with both Bf and H set from the wall width, and it
                    ' takes the wall's concrete material.
                    ConcPanel.Type = MOD_ConcreteSections.ConcreteSection.Section_Type_Rectangular
                    ConcPanel.Bf = wsec.W
                    ConcPanel.H = wsec.W
                    ConcPanel.Name = wsec.Name & "_ConcretePanel"
                    ConcPanel.ConcMatIndex = wsec.ConcMatIndex
                    ' Reinforcement here follows the wall's own UseReinforcement setting, not the
                    ' class flags used by the other wall types.
                    Dim concreteId As Integer = CreateSPTCConcreteComponent(wsec, ConcPanel, wsec.UseReinforcement, entityID, MyWallSectionProfileContentStorage, convDX, P3.GeneralInfo)
                    If concreteId > 0 Then
                        SmallerComponentIDs.Add(concreteId)
                        ' Store concrete-only association
                        StoreWallSectionMaterialAssociation(concreteId, -1, wsec.ConcMatIndex, -1, ConcPanel.Name, WallSectionMaterialType.Concrete)
                    End If

                End If

                ' Create assembly if multiple components exist
                Dim assemblyId As Integer
                ' With two or more components, an assembly entity and an aggregation that lists
                ' the components are written. Components 210 and 215 with entityID 220 give
                ' assembly #220, aggregates #221, and leave the counter at 222.
                If SmallerComponentIDs.Count > 1 Then
                    ' Create IFCELEMENTASSEMBLY
                    Dim elementAssemblyGuid As String = GenerateIFCGUID()
                    ' The wall name is quote-escaped as elsewhere. The trailing enumeration values
                    ' leave the assembly place and predefined type as .NOTDEFINED.
                    MyWallSectionProfileContentStorage.AppendLine($"#{entityID}= IFCELEMENTASSEMBLY('{elementAssemblyGuid}',#4,'{wsec.Name?.Replace("'", "''")}','DeepEX Wall Section Assembly',$,$,$,$,.NOTDEFINED.,.NOTDEFINED.);")
                    assemblyId = entityID
                    entityID += 1

                    ' Create IFCRELAGGREGATES to group all components into the assembly
                    Dim componentList = String.Join(",", SmallerComponentIDs.Select(Function(id) $"#{id}"))
                    ' Lists the assembly as the relating object and all collected component IDs as
                    ' the parts.
                    MyWallSectionProfileContentStorage.AppendLine($"#{entityID}= IFCRELAGGREGATES('{GenerateIFCGUID()}',#4,'Wall Section Assembly','Aggregates wall section components',#{assemblyId},({componentList}));")
                    entityID += 1

                    ' Store assembly mapping
                    WallSectionAssemblies(assemblyId) = SmallerComponentIDs
                ElseIf SmallerComponentIDs.Count = 1 Then
                    ' A single component stands for the wall section directly, and no assembly is
                    ' written.
                    assemblyId = SmallerComponentIDs(0)
                Else
                    ' With no components, the next unused ID is returned. No line written here
                    ' defines it, and it is still cached under the key below.
                    assemblyId = entityID

                End If

                ' Store the wall section ID for this wall section
                MyWallSectionProfiles(WallSecKey) = assemblyId
                ' Because the result is cached, later calls for the same key return this same ID
                ' without writing new lines.
                Return assemblyId
            End If


        End Function

        ' Store material association for any wall section component
        Private Shared Sub StoreWallSectionMaterialAssociation(wallSectionId As Integer, steelMatIndex As Integer, concreteMatIndex As Integer,
                                                          timberMatIndex As Integer, wallSectionName As String, wallSectionType As WallSectionMaterialType)
            ' Appends one record per call without checking for an existing entry. Material slots
            ' that do not apply are passed as -1 by the callers above.
            WallSectionMaterialAssociations.Add(New WallSectionMaterialInfo With {
        .WallSectionId = wallSectionId,
        .SteelMatIndex = steelMatIndex,
        .ConcreteMatIndex = concreteMatIndex,
        .TimberMatIndex = timberMatIndex,
        .WallSectionName = wallSectionName,
        .WallSectionType = wallSectionType
    })
        End Sub


#Region "Soldier Pile Helper Functions"
        ' Helper function for soldier pile wall steel components
        Private Shared Function CreateSoldierPileSteelComponent(ByRef wsec As MOD_Walls.Wall, ByRef bm As MOD_SteelBeams.SteelBeam,
                                                         ByRef hasDoubleMember As Boolean, ByRef entityId As Integer, ByRef contentStorage As Text.StringBuilder,
                                                         ByRef convDX As Double) As Integer

            ' Get or create profile
            Dim profileId As Integer = GetOrCreateSteelBeamProfile(bm, entityId, convDX, WallSectionProfiles, contentStorage, "WALL_STEEL_")

            ' Create beam type
            Dim elementGuid As String = GenerateIFCGUID()
            ' The double-member flag changes only the type's name, by adding a "_Double" suffix,
            ' and its description. It does not change the profile used.
            Dim componentDES As String = If(hasDoubleMember, $"{bm.DES}_Double", bm.DES)
            Dim profileDescription As String = If(hasDoubleMember, "Double Steel Beam Component", "Steel Beam Component")

            ' The profile lines are written before this beam type, so the ID returned is the beam
            ' type's, one past the profile's last entity.
            contentStorage.AppendLine($"#{entityId}= IFCBEAMTYPE('{elementGuid}',#4,'{componentDES}','{profileDescription}',$,$,$,$,$,.BEAM.);")
            Dim steelId = entityId
            entityId += 1

            Return steelId
        End Function

        ' Helper function for soldier pile wall concrete components
        Private Shared Function CreateSoldierPileConcreteComponent(ByRef wsec As MOD_Walls.Wall, ByRef c As MOD_ConcreteSections.ConcreteSection,
                                                            ByRef hasReinforcement As Boolean, ByRef entityId As Integer, ByRef contentStorage As Text.StringBuilder,
                                                            ByRef convDX As Double, ByRef MyI As MODprojectInfo.ProjectInformation) As Integer

            ' Get or create profile
            Dim profileId As Integer = GetOrCreateConcreteProfileWallSection(c, entityId, convDX, contentStorage, "WALL_CONC_")

            ' Create beam type
            Dim elementGuid As String = GenerateIFCGUID()
            ' The concrete section's own name is used, so suffixes such as "_ConcreteFill" or
            ' "_ConcretePanel" carry through into the exported type.
            Dim componentDES As String = c.Name
            Dim profileDescription As String = If(hasReinforcement, "Reinforced Concrete Component", "Plain Concrete Component")

            ' The name is quote-escaped before it goes into the STEP string, as in the panel
            ' properties.
            contentStorage.AppendLine($"#{entityId}= IFCBEAMTYPE('{elementGuid}',#4,'{componentDES?.Replace("'", "''")}','{profileDescription}',$,$,$,$,$,.BEAM.);")

            Dim concreteId As Integer = entityId
            entityId += 1

            Return concreteId
        End Function

        ' Helper function for soldier pile wall timber components
        Private Shared Function CreateSoldierPileTimberComponent(ByRef wsec As MOD_Walls.Wall, ByRef t As MOD_TimberSections.TimberSection,
                                                          ByRef entityId As Integer, ByRef contentStorage As Text.StringBuilder,
                                                          ByRef convDX As Double) As Integer

            ' Get or create profile
            Dim profileId As Integer = GetOrCreateTimberProfile(t, entityId, convDX, contentStorage, "WALL_TIMBER_")

            ' Create beam type
            Dim elementGuid As String = GenerateIFCGUID()
            ' The timber section's name is the wall section's name as set above. Every timber
            ' component gets the same fixed description.
            Dim componentDES As String = t.Name
            Dim profileDescription As String = "Timber Pile Component"

            contentStorage.AppendLine($"#{entityId}= IFCBEAMTYPE('{elementGuid}',#4,'{componentDES?.Replace("'", "''")}','{profileDescription}',$,$,$,$,$,.BEAM.);")

            Dim timberId As Integer = entityId
            ' The counter is advanced after the type is written, so the caller's next entity
            ' starts at a fresh ID.
            entityId += 1

            Return timberId
        End Function

#End Region

    End Class


End Module
End Namespace
