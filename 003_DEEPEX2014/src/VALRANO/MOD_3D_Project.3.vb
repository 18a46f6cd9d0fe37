' Builds an indented JSON description of a design section: units, initial ground and water
' elevations, soil layers from the section's boring, flags for nearby structures, optional layer
' lines and irregular water tables, and the section's own details. Everything is gathered into
' nested dictionaries and lists, then serialized once with Newtonsoft.Json. Three lookups find a
' material's position by an exact strength value.
Imports DEEPEX2014.MOD_WaleSections
Imports DEEPEX2014.MOD_WaleSegmentWizard
Imports DEEPEX2014.MOD_Struts3D
Imports DEEPEX2014.MOD_Wales3D
Imports DEEPEX2014.MOD_Materials
Imports DEEPEX2014.MOD_BoringClass
Imports DEEPEX2014.MOD_ExtrudedStructure
Imports DEEPEX2014.ModBorings
Namespace DEEPEX2014
Partial Module MOD_3D_Project
    Partial Public Class Project3D_Deep





        Public Function GenerateModelDescriptionJSON(ByRef DS As DesignSection, IncludeAnalysisSummary As Boolean) As String

            Dim myoutput As String
            Dim ModelDescription As New Dictionary(Of String, Object)
            Dim soilLayers As New List(Of Dictionary(Of String, Object))
            Dim adjacentStructures As New Dictionary(Of String, Boolean)

            Dim CurrentBoring As Boring
            Dim NumStages As Integer = DS.GetNumberOfWalls()

            Dim iscustom As Boolean = DS.UseCustomLineMode
            Dim safeX As Double
            Dim AltIndex As Integer

            ' In custom line mode the boring is taken at a point 0.1 length units left of the
            ' first wall's X. Otherwise the section's assigned boring is cloned.
            If iscustom Then

                safeX = DS.Staging(0).MyWall.X - 0.1
                AltIndex = 0

                CurrentBoring = DS.BoringAtX(safeX, 0, Soils, Borings, Me, True)
            Else
                CurrentBoring = Borings(DS.BoringIndex).Clone
            End If

            ' Basic model properties
            ModelDescription.Add("designSectionName", DS.Name)

            ModelDescription.Add("lengthAndElevationUnits", DS.ProjectInfo.UnitL)
            ModelDescription.Add("stressUnits", DS.ProjectInfo.UnitS)
            ModelDescription.Add("structuralMaterialStrengthUnits", DS.ProjectInfo.UnitFy)
            ModelDescription.Add("cohesionAndUndrainedShearStrengthUnits", DS.ProjectInfo.UnitC)

            ModelDescription.Add("initialGroundElevation", DS.Staging(0).S(0).GetSurfaceELleft)
            ModelDescription.Add("waterElevation", DS.Staging(0).S(0).Water.Z)

            ' Process soil layers
            For i As Integer = 1 To CurrentBoring.MyLayers.Count - 1
                ' Layers are read from position 1, so MyLayers(0) never appears in the output.
                ' Each layer records its top elevation, soil details and overconsolidation.
                Dim layerInfo As New Dictionary(Of String, Object)
                Dim soilDetails As New Dictionary(Of String, Object)

                ' Get soil info from boring
                Dim SoilType = Soils(CurrentBoring.MyLayers(i).LayerIndx)

                ' Add layer elevation - top of layer
                layerInfo.Add("elevation", CurrentBoring.MyLayers(i).EL)

                ' Add soil type information
                soilDetails.Add("type", MODsoils.Soil.returnsoiltypedscription(SoilType.SoilType))


                soilDetails.Add("description", SoilType.GeneralDescription(DS.ProjectInfo))

                ' Add soil parameters based on type using existing indexing
                Select Case SoilType.SoilType
                    ' Codes 0, 2, 3 and 4 report a friction angle and code 1 reports undrained
                    ' strength; any other code gets no strength keys. Cohesion is written only
                    ' when c is above zero.
                    Case 0, 2, 3, 4 ' Sand types - uses friction angle
                        soilDetails.Add("frictionAngle", SoilType.FR)
                        soilDetails.Add("strengthDescription", SoilType.ReturnStrengthDescriptionFromFrictionAngle)

                        If SoilType.c > 0 Then
                            soilDetails.Add("cohesion", SoilType.c)
                            soilDetails.Add("cohesionDescription", SoilType.ReturnSandCohesionDesciption(DS.ProjectInfo))
                        End If


                    Case 1 ' Clay - uses undrained shear strength
                        ' Su is rounded to one more decimal place than the project's RoundF.
                        soilDetails.Add("undrainedShearStrength", Math.Round(SoilType.Su, DS.ProjectInfo.RoundF + 1))
                        soilDetails.Add("strengthDescription", SoilType.ReturnClayDesciptionFromSu(DS.ProjectInfo))
                        If (SoilType.c > 0) Then
                            soilDetails.Add("Drainedcohesion", SoilType.c)
                            soilDetails.Add("DrainedfrictionAngle", SoilType.fr)
                        End If
                End Select

                If SoilType.KnownSoilType > 0 Then
                    soilDetails.Add("knownSoilTypeID", SoilType.KnownSoilType)
                    soilDetails.Add("knownSoilTypeDescription", MOD_KnownSoils.KnownSoil.ReturnDescription(SoilType.KnownSoilType))
                End If


                ' A substring test on the lowercased description, so any description containing
                ' "org" sets this flag.
                soilDetails.Add("containsOrganics", SoilType.Description.ToLower().Contains("org"))

                ' Add overconsolidation if present
                If CurrentBoring.MyLayers(i).OCR >= 1.1 Then
                    ' An OCR of 1.1 or more counts as overconsolidated and also writes the OCR
                    ' rounded to two decimals. An OCR of 1.05 writes only isOverconsolidated as
                    ' false.
                    layerInfo.Add("isOverconsolidated", True)
                    layerInfo.Add("ocr", Math.Round(CurrentBoring.MyLayers(i).OCR, 2))
                Else
                    layerInfo.Add("isOverconsolidated", False)
                End If

                layerInfo.Add("soil", soilDetails)
                soilLayers.Add(layerInfo)
            Next


            ' Extruded structures count as buildings too.
            adjacentStructures.Add("hasBuildings", Buildings.Count > 0 Or ExtrudedStructures.Count > 0)
            adjacentStructures.Add("hasFootings", Footings.Count > 0)
            adjacentStructures.Add("has3DTunnels", UtilityNetworks.Count > 0)

            ModelDescription.Add("soilLayers", soilLayers)

            ModelDescription.Add("adjacentStructures", adjacentStructures)

            Dim LayerLineProcessed As Boolean = False
            ' In custom mode without layer lines, no ComplexSoilLayerLines key is written at all.
            ' The flag is the string "True" or "False", not a JSON boolean.
            If DS.UseCustomLineMode Then
                If DS.LayerLines IsNot Nothing AndAlso DS.LayerLines.Count > 0 Then
                    LayerLineProcessed = True
                    ModelDescription.Add("ComplexSoilLayerLines", "True")

                    Dim complexSoilLayers As New List(Of Dictionary(Of String, Object))
                    For Each layerLine As SurfaceLine In DS.LayerLines
                        complexSoilLayers.Add(layerLine.ToDictionary())
                    Next
                    ModelDescription.Add("SoillayerLines", complexSoilLayers)
                End If


            Else
                ModelDescription.Add("ComplexSoilLayerLines", "False")
            End If


            ' Whether the initial water table is irregular is read from Staging(0).S(0), while the
            ' profile itself is read from DS.Stages(0).
            If DS.Staging(0).S(0).Water.UseCustomSurface Then
                If DS.Stages(0).Water.CustomSurface IsNot Nothing Then
                    ModelDescription.Add("WatertableStartIrregular", "True")

                    Dim WaterMaybe As New List(Of Dictionary(Of String, Object))
                    WaterMaybe.Add(DS.Stages(0).Water.CustomSurface.ToDictionary(True))
                    ModelDescription.Add("InitialWatertableProfile", WaterMaybe)
                End If
            End If
            ' The stage count is used as an index into S, so the state after the last stage is
            ' reported as the final water table, with S(0) as the initial one.
            NumStages = DS.GetNumberOfStages()
            If DS.Staging(0).S(NumStages).Water.UseCustomSurface Then


                If DS.Staging(0).S(NumStages).Water.CustomSurface IsNot Nothing Then
                    ModelDescription.Add("WatertableFinalIrregular", "True")

                    Dim WaterMaybe As New List(Of Dictionary(Of String, Object))
                    WaterMaybe.Add(DS.Staging(0).S(NumStages).Water.CustomSurface.ToDictionary(True))
                    ModelDescription.Add("FinalWatertableProfile", WaterMaybe)

                End If
            End If

            ' The section's JSON is parsed back into an object so that it nests as structured JSON
            ' rather than as an escaped string. If building or parsing it throws, an error message
            ' and the older text description are stored instead. If that also throws, a one-line
            ' placeholder list is stored.
            Try
                ' Call the new JSON generation method
                Dim designSectionDetailsJson As String = DS.GenerateDescriptionJSON(Me, IncludeAnalysisSummary)

                ' Deserialize the JSON to an object and add it to the main dictionary
                Dim designSectionDetailsObj As Object = Newtonsoft.Json.JsonConvert.DeserializeObject(designSectionDetailsJson)
                ModelDescription.Add("designSectionDetails", designSectionDetailsObj)
            Catch ex As Exception
                ' If there's an error, add error info
                ModelDescription.Add("designSectionDetailsError", "Error processing design section details: " & ex.Message)

                ' Fall back to the old method
                Try
                    Dim designSectionDetails As List(Of String) = DS.GenerateDescription(Me)
                    ModelDescription.Add("designSectionDetailsFallback", designSectionDetails)
                Catch
                    ModelDescription.Add("designSectionDetailsFallback", New List(Of String) From {"Error getting fallback descriptions"})
                End Try
            End Try

            ' Convert to JSON
            myoutput = Newtonsoft.Json.JsonConvert.SerializeObject(ModelDescription, Newtonsoft.Json.Formatting.Indented)

            Return myoutput


        End Function


        ''' <summary>
        ''' Returns the position of the first steel whose Fb equals Fy exactly, or -1. An empty
        ''' array gives -1 because GetUpperBound(0) is then -1. No tolerance is applied, so 50 does
        ''' not match 50.0001.
        ''' </summary>
        Public Function ReturnSteelMatIndex(ByRef Fy As Double) As Integer
            For i As Integer = 0 To Steel.GetUpperBound(0)
                If Steel(i).Fb = Fy Then
                    Return i
                End If
            Next


            Return -1
        End Function

        ''' <summary>
        ''' The same exact search over RebarSteel, comparing Fb.
        ''' </summary>
        Public Function ReturnRebarMatIndex(ByRef Fy As Double) As Integer
            For i As Integer = 0 To RebarSteel.GetUpperBound(0)
                If RebarSteel(i).Fb = Fy Then
                    Return i
                End If
            Next
            Return -1
        End Function

        ''' <summary>
        ''' The same exact search over Concrete, comparing Fc.
        ''' </summary>
        Public Function ReturnConcreteMatIndex(ByRef Fc As Double) As Integer
            For i As Integer = 0 To Concrete.GetUpperBound(0)
                If Concrete(i).Fc = Fc Then
                    Return i
                End If
            Next
            Return -1
        End Function


    End Class


End Module
End Namespace
