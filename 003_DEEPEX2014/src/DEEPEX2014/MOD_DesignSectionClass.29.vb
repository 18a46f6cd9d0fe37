' Builds JSON-ready summaries of one design section: its supports, its per-stage analysis results
' and its warnings, each as nested Dictionary/List objects, with the stage results also serialized
' through Newtonsoft.Json. It also answers yes/no and count questions about the section, such as
' seismic loading, tiedowns, piles, soil nails versus rock bolts and soil improvement, by scanning
' SupportElements, SoilNails, Soil_Changes, SoilZones and the staging arrays. Shared functions
' pick, among a parent design section and the sections linked to it, the one with the lowest toe
' safety factor for rotation, passive resistance or bearing. Most stage loops run from 0 to
' GetNumberOfStages inclusive and read Staging(iW).S(iStage), so that value is the last stage
' index, not a count.
Option Strict Off
Option Explicit On
Imports System.Math
Imports GMap.NET
Imports GMap.NET.WindowsForms
Imports GMap.NET.MapProviders
Imports Newtonsoft.Json

Namespace DEEPEX2014
Partial Module MOD_DesignSectionClass

    Partial Class DesignSection



        ' Parses a coordinate description
        Private Function ParseCoordinateDescription(ByVal coordDesc As String) As Dictionary(Of String, Object)
            ' The "type" key is always set. "points" and any wall flags are added only for
            ' non-horizontal descriptions, because the horizontal case returns before any lines
            ' are parsed. Matching is done on fixed English phrases inside the text.
            Dim result As New Dictionary(Of String, Object)

            ' Check if it's a horizontal surface
            If coordDesc.Contains("ground surface is horizontal") Then
                result.Add("type", "horizontal")
                Return result
            End If

            ' Check if it's a uniform slope
            If coordDesc.Contains("uniform slope angles") Then
                ' Uniform and irregular slopes both go on to point parsing; only the "type" value
                ' differs.
                result.Add("type", "uniform_slope")
            Else
                result.Add("type", "irregular")
            End If

            ' Parse point information
            Dim points As New List(Of Dictionary(Of String, Double))
            ' Lines must be separated by CRLF. With bare LF the whole text stays one entry, so
            ' only a "Point " at the very start would be seen.
            Dim lines = coordDesc.Split(New String() {vbCrLf}, StringSplitOptions.RemoveEmptyEntries)

            For Each line In lines
                ' Look for point lines
                If line.StartsWith("Point ") Then
                    Dim pointInfo As New Dictionary(Of String, Double)

                    ' Extract X and Z coordinates
                    Dim xStart = line.IndexOf("x= ") + 3
                    Dim xEnd = line.IndexOf(",", xStart)
                    ' For "Point 3: x= 12.5, z= -4.0", the x text is what lies between "x= " and
                    ' the next comma ("12.5"), and z is everything after "z= " ("-4.0").
                    ' Double.Parse uses the current culture and throws on malformed text instead
                    ' of skipping the line.
                    Dim xValue = Double.Parse(line.Substring(xStart, xEnd - xStart).Trim())

                    Dim zStart = line.IndexOf("z= ") + 3
                    Dim zValue = Double.Parse(line.Substring(zStart).Trim())

                    pointInfo.Add("x", xValue)
                    pointInfo.Add("z", zValue)

                    ' Get point number for reference
                    Dim pointStart = line.IndexOf("Point ") + 6
                    Dim pointEnd = line.IndexOf(":", pointStart)
                    ' The number between "Point " and ":" must still parse as an integer (3 in the
                    ' example), or the whole call throws. Points are kept in the order their lines
                    ' appear.
                    Dim pointNumber = Integer.Parse(line.Substring(pointStart, pointEnd - pointStart).Trim())

                    points.Add(pointInfo)
                ElseIf line.Contains("Wall ") And line.Contains("starts at") Then
                    ' Add info about right wall starting point
                    Dim rightWallStart As Integer = Integer.Parse(line.Substring(line.IndexOf("Wall ") + 5, 1).Trim())
                    ' Only the single character after "Wall " is read as the wall number. "Wall 2
                    ' starts at ..." adds "wall2StartsAfterLastPoint" = True, and a second line
                    ' for the same wall would make Dictionary.Add throw.
                    result.Add("wall" & rightWallStart & "StartsAfterLastPoint", True)
                End If
            Next

            ' "points" is added after any wall flags and may be an empty list if no line starts
            ' with "Point ".
            result.Add("points", points)
            Return result
        End Function

        ' Returns a detailed description of all supports
        Public Function GetSupportsDetailedJSON(ByRef P3 As MOD_3D_Project.Project3D_Deep) As List(Of Dictionary(Of String, Object))
            ' Produces one dictionary per support that has an active stage, merging the fixed keys
            ' with the support's own detailed description.
            Dim jsonList As New List(Of Dictionary(Of String, Object))
            Dim i_sup As Integer
            i_sup = 0


            ' Check for cantilever case (no supports)
            If Supports.Count = 0 Then
                ' With no supports, the result is a single cantilever entry with count 0 rather
                ' than an empty list, so callers always get at least one element.
                Dim cantileverDict As New Dictionary(Of String, Object)
                cantileverDict.Add("type", "cantilever")
                cantileverDict.Add("typeName", "Cantilever excavation")
                cantileverDict.Add("description", "Cantilever excavation without any supports")
                cantileverDict.Add("count", 0)
                cantileverDict.Add("wallSupportType", "Self-supporting")
                jsonList.Add(cantileverDict)
                Return jsonList
            End If

            ' Loop over the supports
            For Each sp In Supports
                ' The counter advances before the skip test, so supportNumber stays the 1-based
                ' position in Supports. If the first support is never active, the second is still
                ' reported as number 2.
                i_sup = i_sup + 1
                Dim i_stage = sp.ReturnFirstActiveStage()
                ' A negative first active stage means the support is never installed; it is left
                ' out of the output.
                If i_stage < 0 Then Continue For

                Dim supportDict As New Dictionary(Of String, Object)
                Dim itemNameQ = sp.ReturnDeactivatedAfterInteger(i_stage)

                ' Basic properties
                supportDict.Add("supportNumber", i_sup)
                supportDict.Add("installedOnStage", i_stage)
                supportDict.Add("deactivationInfo", itemNameQ)

                ' Get additional detailed information
                Dim detailedDict = sp.GetDetailedDescriptionJSON(P3, i_sup)
                For Each kvp In detailedDict
                    ' Detailed keys are merged with Dictionary.Add, so a detailed key equal to
                    ' supportNumber, installedOnStage or deactivationInfo would throw.
                    supportDict.Add(kvp.Key, kvp.Value)
                Next

                jsonList.Add(supportDict)
            Next

            Return jsonList
        End Function

        ' Returns a readable description of a wall
        Private Function GetWallDescription(ByVal wallIndex As Integer) As String
            ' wallIndex is 0-based. Index 2 yields "3 wall", built from the number without an
            ' ordinal suffix.
            Select Case wallIndex
                Case 0 : Return "1st wall"
                Case 1 : Return "2nd wall"
                Case Else : Return (wallIndex + 1).ToString & " wall"
            End Select
        End Function

        ' Returns the analysis results of all stages as JSON
        Public Function AnalysisResultsToJSON(ByRef iW As Integer, ByRef P3 As MOD_3D_Project.Project3D_Deep) As String
            ' allResults is filled by reference from the summary-table routine and read as
            ' allResults(row, iStage). Rows are result quantities and columns are stages, so rows
            ' 0 to 34 and columns 0 to the last stage index must exist.
            Dim allResults As String(,) = Nothing

            ' Call the existing method to generate the raw table data
            Call MOD_DesignSections.CreateSummaryTableAllDesignSectionsExtendedViewOneDS(Me, allResults, True, iW, P3)

            ' Create a dictionary to hold our structured data
            Dim analysisData As New Dictionary(Of String, Object)

            ' Add general info
            Dim numberOfStages = Me.GetNumberOfStages()
            analysisData.Add("designSectionName", Me.Name)
            analysisData.Add("wallIndex", iW)
            ' GetNumberOfStages returns the last stage index, so a return of 4 means stages 0 to
            ' 4, reported as 5.
            analysisData.Add("numberOfStages", numberOfStages + 1) ' +1 because index starts at 0

            ' Create a list to hold each stage's data
            Dim stageList As New List(Of Dictionary(Of String, Object))

            ' The loop includes the last index, giving one dictionary per stage in stage order.
            For iStage = 0 To numberOfStages
                ' Create a dictionary for this stage
                Dim stageDict As New Dictionary(Of String, Object)

                ' Basic info
                stageDict.Add("stageName", allResults(0, iStage))
                ' Rows 0 and 1 (name and calculation state) are kept as raw strings. Every later
                ' row goes through ParseNumericOrNA, so JSON numbers come out as numbers and text
                ' markers stay text.
                stageDict.Add("calculationState", allResults(1, iStage))

                ' Add all result values with appropriate descriptive field names
                stageDict.Add("wallDisplacement", ParseNumericOrNA(allResults(2, iStage)))
                stageDict.Add("settlement", ParseNumericOrNA(allResults(3, iStage)))
                stageDict.Add("maximumMoment", ParseNumericOrNA(allResults(4, iStage)))
                stageDict.Add("maximumMomentPerElement", ParseNumericOrNA(allResults(5, iStage)))
                stageDict.Add("maximumShear", ParseNumericOrNA(allResults(6, iStage)))
                stageDict.Add("maximumShearPerElement", ParseNumericOrNA(allResults(7, iStage)))
                stageDict.Add("combinedWallRatio", ParseNumericOrNA(allResults(8, iStage)))
                stageDict.Add("wallMomentRatio", ParseNumericOrNA(allResults(9, iStage)))
                stageDict.Add("wallShearRatio", ParseNumericOrNA(allResults(10, iStage)))
                stageDict.Add("wallFICRatio", ParseNumericOrNA(allResults(11, iStage)))
                stageDict.Add("wallFISRatio", ParseNumericOrNA(allResults(12, iStage)))
                stageDict.Add("maximumSupportReaction", ParseNumericOrNA(allResults(13, iStage)))
                stageDict.Add("maximumSupportReactionPerSupport", ParseNumericOrNA(allResults(14, iStage)))
                stageDict.Add("criticalSupportCheck", ParseNumericOrNA(allResults(15, iStage)))
                stageDict.Add("maximumStructuralRatio", ParseNumericOrNA(allResults(16, iStage)))
                stageDict.Add("maximumGeotechnicalCapacityRatio", ParseNumericOrNA(allResults(17, iStage)))
                stageDict.Add("factorOfSafetyBasal", ParseNumericOrNA(allResults(18, iStage)))
                stageDict.Add("factorOfSafetyPassiveClassic", ParseNumericOrNA(allResults(19, iStage)))
                stageDict.Add("factorOfSafetyRotationClassic", ParseNumericOrNA(allResults(20, iStage)))
                stageDict.Add("factorOfSafetyLengthClassic", ParseNumericOrNA(allResults(21, iStage)))
                stageDict.Add("zCut", ParseNumericOrNA(allResults(22, iStage)))
                stageDict.Add("factorOfSafetyPassiveMobilized", ParseNumericOrNA(allResults(23, iStage)))
                stageDict.Add("factorOfSafetyTrueActive", ParseNumericOrNA(allResults(24, iStage)))
                stageDict.Add("factorOfSafetyHydraulic", ParseNumericOrNA(allResults(25, iStage)))
                stageDict.Add("waterFlow", ParseNumericOrNA(allResults(26, iStage)))
                stageDict.Add("slopeStabilityFactorOfSafety", ParseNumericOrNA(allResults(27, iStage)))
                stageDict.Add("totalCost", ParseNumericOrNA(allResults(28, iStage)))
                stageDict.Add("factorOfSafetyHoopBuckling", ParseNumericOrNA(allResults(29, iStage)))
                stageDict.Add("maximumHoopForce", ParseNumericOrNA(allResults(30, iStage)))
                stageDict.Add("maximumHoopStress", ParseNumericOrNA(allResults(31, iStage)))
                stageDict.Add("factorOfSafetyCircular", ParseNumericOrNA(allResults(32, iStage)))
                stageDict.Add("factorOfSafetyTipWedge", ParseNumericOrNA(allResults(33, iStage)))
                ' Row 34 is the last row read; any further rows in the table are not exported. The
                ' finished dictionary is serialized with indented formatting.
                stageDict.Add("factorOfSafetyFEMcPHI", ParseNumericOrNA(allResults(34, iStage)))

                ' Add the stage to our list
                stageList.Add(stageDict)
            Next

            ' Add the list of stages to the analysis data
            analysisData.Add("stageResults", stageList)

            ' Convert to JSON and return
            Return Newtonsoft.Json.JsonConvert.SerializeObject(analysisData, Newtonsoft.Json.Formatting.Indented)
        End Function


        ' Helper function to parse numeric values with "N/A" support
        Private Function ParseNumericOrNA(ByVal value As String) As Object
            ' Try to convert to double if it's a number
            If IsNumeric(value) Then
                Return Convert.ToDouble(value)
            Else
                ' Keep string values like "N/A", "N/C" as they are
                If value = "N/A" OrElse value = "N/C" OrElse
               value = "Not calculated" OrElse value = "Not analyzed" OrElse
               value.Contains("No supports") Then
                    ' Known text markers are returned unchanged so the JSON shows them as strings
                    ' instead of losing them.
                    Return value
                End If

                ' Try to parse numeric values that might have units or formatting
                Dim numericValue As Double
                ' Double.TryParse is a second attempt at a number. Anything it rejects falls
                ' through, so the return value is always either a Double or the original String.
                If Double.TryParse(value, numericValue) Then
                    Return numericValue
                End If

                ' If all else fails, return the original string
                Return value
            End If
        End Function

        ' Returns the analysis warnings as a dictionary
        Public Function AddAnalysisWarningsToJSON() As Dictionary(Of String, Object)
            ' Returns a dictionary, not a JSON string, so the caller can embed it in a larger
            ' object before serializing. "warnings" is always present, as an empty list when there
            ' are none, so consumers can iterate without checking warningCount.
            Dim result As New Dictionary(Of String, Object)

            ' Check if MyWarnings is nothing or empty
            If MyWarnings Is Nothing OrElse MyWarnings.Count = 0 Then
                ' No warnings
                result.Add("warningCount", 0)
                result.Add("warnings", New List(Of Object))
                Return result
            End If

            result.Add("warningCount", MyWarnings.Count)
            Dim warningsList As New List(Of Dictionary(Of String, Object))

            For i As Integer = 0 To MyWarnings.Count - 1
                Dim warningDict As New Dictionary(Of String, Object)
                Dim warning As MOD_Warnings.Warning = MyWarnings.Item(i)

                ' warningNumber is 1-based, while the list index is 0-based.
                warningDict.Add("warningNumber", i + 1)
                warningDict.Add("isCritical", warning.Vital)
                warningDict.Add("criticality", If(warning.Vital, "Critical", "General recommendation"))

                ' A negative StageNo marks a warning for all stages, and in that case the
                ' stageNumber key is omitted.
                If warning.StageNo >= 0 Then
                    warningDict.Add("stageNumber", warning.StageNo)
                    warningDict.Add("appliesTo", "Stage " & warning.StageNo)
                Else
                    warningDict.Add("appliesTo", "All stages")
                End If

                If warning.WLindex >= 0 Then
                    warningDict.Add("wallIndex", warning.WLindex)
                    ' WLindex 0 is labelled the left wall, and any other non-negative index is
                    ' labelled the right wall.
                    warningDict.Add("wall", If(warning.WLindex = 0, "Left wall", "Right wall"))
                Else
                    warningDict.Add("wall", "All walls")
                End If

                warningDict.Add("description", warning.Description)
                warningDict.Add("currentValue", warning.Value)
                warningDict.Add("recommendedValue", warning.ValueRec)
                warningDict.Add("suggestedAction", warning.Recommend)

                ' Index and Type are written only when non-negative, so these keys may be absent
                ' from a given entry.
                If warning.Index >= 0 Then
                    warningDict.Add("itemIndex", warning.Index)
                End If

                If warning.Type >= 0 Then
                    warningDict.Add("type", warning.Type)
                End If

                warningsList.Add(warningDict)
            Next

            result.Add("warnings", warningsList)
            Return result
        End Function


        Public Function ReturnAnalysisDescription() As String

            ' The checks run in order, so if both UseFE and UseSprings are set the result is
            ' "Finite element".
            If Me.UseFE Then
                Return "Finite element"
            ElseIf Me.UseSprings Then
                Return "Nonlinear soil springs"
            Else
                Return "Limit equilibrium"
            End If

        End Function


        ''' <summary>
        ''' Reads only the wall 0 staging. Any stage with EQ_Use set and a nonzero EQ_ax, negative
        ''' values included, counts as seismic.
        ''' </summary>
        Public Function HasSeismic() As Boolean
            Dim iStage As Integer
            Dim maxStage As Integer = Me.GetNumberOfStages()

            For iStage = 0 To maxStage
                If Me.Staging(0).S(iStage).EQ_Use = True And Me.Staging(0).S(iStage).EQ_ax <> 0 Then Return True
            Next iStage

            Return False

        End Function
        Public Function ReturnSeismic_AxMax() As Double

            ' Returns 0 when no stage is seismic.
            If Me.HasSeismic = False Then Return 0

            Dim ax As Double
            ax = 0
            Dim iStage As Integer
            For iStage = 0 To Me.GetNumberOfStages()
                ' Takes the maximum EQ_ax over stages with EQ_Use set, starting from 0. Used
                ' stages of 0.1 and 0.25 plus an unused 0.3 give 0.25, and only negative values
                ' would give 0.
                If Me.Staging(0).S(iStage).EQ_Use = True Then ax = Math.Max(ax, Me.Staging(0).S(iStage).EQ_ax)
            Next iStage

            Return ax

        End Function

        Public Function HasTiedowns() As Boolean
            ' Stops at the first element whose start is connected through a tag to a wall support
            ' of Type 3. Elements of another type, another connection code, or with an
            ' unresolvable tag are ignored.
            If SupportElements.Count = 0 Then Return False
            Dim SE As MOD_SupportElement.SupportElement
            For Each SE In SupportElements
                ' Only elements of Type 0 are examined; the anchor comment above marks what that
                ' type stands for.
                If SE.Type = 0 Then
                    'tieback/anchor
                    If SE.ConnectionTypeStart = 99 Then
                        'wall support
                        Dim WallSupp As MOD_Supports.Support
                        WallSupp = Me.TagManager.ReturnSupportFromTag(Me, SE.ConnectStartItemTag)
                        If Not WallSupp Is Nothing Then
                            If WallSupp.Type = 3 Then Return True
                        End If
                    End If
                End If
            Next
            Return False
        End Function

        Public Function HasPilesOnSlabSupport() As Boolean
            If SupportElements.Count = 0 Then Return False


            Dim SE As MOD_SupportElement.SupportElement
            For Each SE In SupportElements
                ' Same test as HasTiedowns, but for Type 4 pile elements connected to a Type 3
                ' wall support.
                If SE.Type = 4 Then
                    'pile
                    If SE.ConnectionTypeStart = 99 Then
                        'wall support
                        Dim WallSupp As MOD_Supports.Support
                        WallSupp = Me.TagManager.ReturnSupportFromTag(Me, SE.ConnectStartItemTag)
                        If Not WallSupp Is Nothing Then
                            If WallSupp.Type = 3 Then Return True
                        End If
                    End If
                End If
            Next
            Return False


        End Function

        Public Function HasPileElementsInSoil() As Boolean
            If SupportElements.Count = 0 Then Return False
            Dim SE As MOD_SupportElement.SupportElement
            For Each SE In SupportElements
                If SE.Type = 4 Then
                    'pile
                    If SE.ConnectionTypeStart = -1 Then
                        'Then it is drilled in the soil
                        Return True
                    End If
                End If
            Next
            Return False
        End Function

        Public Function HasSoilNails() As Boolean
            If SoilNails.Count = 0 Then Return False
            ' The soil is checked at the last stage. Each nail counts as a soil nail when its end
            ' point (X2, Z2) is not in rock, using the global Project3D rather than a passed-in
            ' project.
            Dim MyN As Integer = Me.GetNumberOfStages()
            If SoilNails.Count = 0 Then Return False
            Dim SN As MOD_SlopeStabl.SoilNail
            For Each SN In SoilNails
                'nail ends in soil
                If Not PointIsInRock(MyN, SN.X2, SN.Z2, MOD_3D_Project.Project3D) Then Return True
            Next
            Return False
        End Function

        Public Function NumberOfSoilNails() As Integer
            Dim nNails As Integer = 0
            If SoilNails.Count = 0 Then Return 0
            Dim MyN As Integer = Me.GetNumberOfStages()
            If SoilNails.Count = 0 Then Return 0
            Dim SN As MOD_SlopeStabl.SoilNail
            For Each SN In SoilNails
                ' Uses the same test as HasSoilNails, so a count above 0 matches HasSoilNails
                ' being True.
                If Not PointIsInRock(MyN, SN.X2, SN.Z2, MOD_3D_Project.Project3D) Then nNails = nNails + 1
            Next
            Return nNails
        End Function

        Public Function HasRockBolts() As Boolean
            If SoilNails.Count = 0 Then Return False
            Dim MyN As Integer = Me.GetNumberOfStages()
            If SoilNails.Count = 0 Then Return False
            Dim SN As MOD_SlopeStabl.SoilNail
            For Each SN In SoilNails
                'nail ends in rock
                If PointIsInRock(MyN, SN.X2, SN.Z2, MOD_3D_Project.Project3D) Then Return True
            Next
            Return False
        End Function

        Public Function NumberOfRockBolts() As Integer
            Dim nBolts As Integer = 0
            If SoilNails.Count = 0 Then Return 0
            Dim MyN As Integer = Me.GetNumberOfStages()
            If SoilNails.Count = 0 Then Return 0
            Dim SN As MOD_SlopeStabl.SoilNail
            For Each SN In SoilNails
                ' Together with NumberOfSoilNails, this splits SoilNails in two. With 5 nails, 2
                ' ending in rock gives 2 bolts and 3 nails.
                If PointIsInRock(MyN, SN.X2, SN.Z2, MOD_3D_Project.Project3D) Then nBolts = nBolts + 1
            Next
            Return nBolts
        End Function

        Public Function PointIsInRock(ByRef MyN As Integer, ByRef x As Double, ByRef z As Double, ByRef P3 As MOD_3D_Project.Project3D_Deep) As Boolean
            Dim SoilHere As MODsoils.Soil
            ' Looks up the soil at (x, z) for stage MyN using the first user soil code and the
            ' project's soils, slabs and borings.
            SoilHere = SoilAt_XYZ_DS(MyN, x, z, P3.Soils, MOD_SoilCodes.UserSoilCodes(0), False, False, False, P3.Slabs, P3.Borings, P3)
            ' A point with no soil found is treated as not rock. Only SoilType 5 counts as rock.
            If SoilHere Is Nothing Then
                Return False
            ElseIf SoilHere.SoilType = 5 Then
                'rock
                Return True
            Else
                Return False
            End If
        End Function

        Public Function HasSoilImprovement(ByRef P3 As MOD_3D_Project.Project3D_Deep) As Boolean
            Dim cLimit As Double = 500
            ' The cohesion limit of 500 is in unit system 1 and is converted for other unit
            ' systems, so the comparisons stay in project units.
            If ProjectInfo.UnitSystem > 1 Then cLimit = cLimit * MOD_UnitConversions.DetermineUnitConvertorCohesion(1, ProjectInfo.UnitSystem)

            Dim SC As MOD_PARATIE.SOIL_CHANGE
            If Soil_Changes.Count > 0 Then
                For Each SC In Soil_Changes
                    ' The first test looks at soil changes of TYPE 0 or -1 with VAR 3. Any value
                    ' above the cohesion limit means improvement.
                    If SC.TYPE = 0 Or SC.TYPE = -1 Then
                        If SC.VAR = 3 Then
                            If SC.VAL > cLimit Then Return True
                        End If
                    End If
                Next
            End If

            Dim ELimit As Double
            Dim nStages, iStage As Integer
            If SoilZones.Count > 0 Then
                ELimit = 2000
                ' The second test uses the stiffness limit of 2000, converted like cLimit, and
                ' checks soil zones stage by stage.
                If ProjectInfo.UnitSystem > 1 Then ELimit = ELimit * MOD_UnitConversions.DetermineUnitConvertorStress(1, ProjectInfo.UnitSystem)
                nStages = Me.GetNumberOfStages()
                For iStage = 0 To nStages
                    For Each SZ As MOD_SoilZone.SoilZone In SoilZones
                        If SZ.GetActiveState(iStage) Then
                            Dim iLayer As Integer = 0
                            Dim iSoil As Integer
                            ' Only layer 0 of each active zone is checked. Soil index 0 and
                            ' indices past the end of P3.Soils are skipped.
                            iSoil = SZ.GetSoilIndexAtStage(iStage, iLayer)
                            If iSoil > 0 Then
                                If Not iSoil > P3.Soils.Count - 1 Then
                                    ' A soil must exceed both limits (E above ELimit and c above
                                    ' cLimit) to qualify.
                                    If P3.Soils(iSoil).E > ELimit And P3.Soils(iSoil).c > cLimit Then
                                        ' GetNumberOfWalls is used as the last wall index. The
                                        ' zone counts only if it meets the excavation edge on some
                                        ' wall's staging at that stage.
                                        For iW As Integer = 0 To Me.GetNumberOfWalls()
                                            If SoilZoneIntersected(Me.Staging(iW).S(iStage), SZ) Then Return True
                                        Next
                                    End If
                                End If
                            End If
                        End If
                    Next
                Next iStage
            End If

            Return False
        End Function

        Public Function SoilZoneIntersected(ByRef sT As MOD_StageClass.Stage, ByRef s As MOD_SoilZone.SoilZone) As Boolean
            ' Probes the last left-surface point and the first right-surface point, then 0.1
            ' beyond each edge. xLeft 10 and xRight 30 give probes 10, 30, 9.9 and 30.1.
            Dim xLeft As Double = sT.SurfaceL(sT.SurfaceL.GetUpperBound(0)).X
            Dim xRight As Double = sT.SurfaceR(0).X
            If s.IsIntersected(xLeft) Then
                Return True
            ElseIf s.IsIntersected(xRight) Then
                Return True
            ElseIf s.IsIntersected(xLeft - 0.1) Then
                Return True
            ElseIf s.IsIntersected(xRight + 0.1) Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Shared Function ReturnCriticalDS_ToeFSrotation(ByRef DS() As DesignSection, ByRef DSindex As Integer, ByRef iW As Integer, Optional ByRef fsmin As Double = 0) As Integer
            ' The input index is resolved to its parent first, so any member of a linked group
            ' gives the same answer.
            Dim iParent As Integer = MOD_DesignSections.GetMyDSparent(DS, DSindex)
            Dim fsLow As Double = 100
            Dim iCrit As Integer = iParent
            ' Scans the parent and every section linked to it, keeping the lowest minimum rotation
            ' FS. The strict "<" keeps the earlier index on ties.
            For i As Integer = 0 To DS.GetUpperBound(0)
                If i = iParent Then
                    Dim fs As Double = DS(i).ReturnToeFSrotMin(iW)
                    If fs < fsLow Then
                        fsLow = fs
                        iCrit = i
                    End If
                Else
                    If DS(i).LinkToDesignSection Then
                        If DS(i).LinkIndex = iParent Then
                            Dim fs As Double = DS(i).ReturnToeFSrotMin(iW)
                            If fs < fsLow Then
                                fsLow = fs
                                iCrit = i
                            End If
                        End If
                    End If
                End If
            Next
            fsmin = fsLow
            ' If no section goes below 100, the parent is returned and fsmin is 100. A parent at
            ' 1.8 with a linked section at 1.4 returns the linked section's index and fsmin 1.4.
            Return iCrit
        End Function

        Public Shared Function ReturnCriticalDS_ToeFSpass(ByRef DS() As DesignSection, ByRef DSindex As Integer, ByRef iW As Integer, Optional ByRef fsmin As Double = 0) As Integer
            ' Same parent-and-linked scan as the rotation version, using the minimum passive toe
            ' FS.
            Dim iParent As Integer = MOD_DesignSections.GetMyDSparent(DS, DSindex)
            Dim fsLow As Double = 100
            Dim iCrit As Integer = iParent
            For i As Integer = 0 To DS.GetUpperBound(0)
                If i = iParent Then
                    Dim fs As Double = DS(i).ReturnToeFSpassMin(iW)
                    If fs < fsLow Then
                        fsLow = fs
                        iCrit = i
                    End If
                Else
                    If DS(i).LinkToDesignSection Then
                        If DS(i).LinkIndex = iParent Then
                            Dim fs As Double = DS(i).ReturnToeFSpassMin(iW)
                            If fs < fsLow Then
                                fsLow = fs
                                iCrit = i
                            End If
                        End If
                    End If
                End If
            Next
            fsmin = fsLow
            Return iCrit
        End Function

        Public Shared Function ReturnCriticalDS_ToeFSbearing(ByRef DS() As DesignSection, ByRef DSindex As Integer, ByRef iW As Integer, Optional ByRef fsmin As Double = 0) As Integer
            ' Same parent-and-linked scan, using the minimum bearing FS.
            Dim iParent As Integer = MOD_DesignSections.GetMyDSparent(DS, DSindex)
            Dim fsLow As Double = 100
            Dim iCrit As Integer = iParent
            For i As Integer = 0 To DS.GetUpperBound(0)
                If i = iParent Then
                    Dim fs As Double = DS(i).ReturnToeFSbearingMin(iW)
                    If fs < fsLow Then
                        fsLow = fs
                        iCrit = i
                    End If
                Else
                    If DS(i).LinkToDesignSection Then
                        If DS(i).LinkIndex = iParent Then
                            Dim fs As Double = DS(i).ReturnToeFSbearingMin(iW)
                            If fs < fsLow Then
                                fsLow = fs
                                iCrit = i
                            End If
                        End If
                    End If
                End If
            Next
            fsmin = fsLow
            Return iCrit
        End Function

        Public Function ReturnToeFSrotMin(ByRef iW As Integer) As Double
            Dim FSmin As Double = 100
            For iStage As Integer = 0 To Me.GetNumberOfStages()
                ' Only stages with an active wall count. With none active, 100 is returned, which
                ' the critical-section search above never treats as lower.
                If Me.Staging(iW).S(iStage).AnyWallIsActive Then FSmin = Math.Min(FSmin, Me.Staging(iW).S(iStage).ToeFSrot)
            Next
            Return FSmin
        End Function

        Public Function ReturnToeFSpassMin(ByRef iW As Integer) As Double
            Dim FSmin As Double = 100
            For iStage As Integer = 0 To Me.GetNumberOfStages()
                ' Same minimum over stages with an active wall, using ToeFSpas.
                If Me.Staging(iW).S(iStage).AnyWallIsActive Then FSmin = Math.Min(FSmin, Me.Staging(iW).S(iStage).ToeFSpas)
            Next
            Return FSmin
        End Function

        Public Function ReturnToeFSbearingMin(ByRef iW As Integer) As Double
            Dim FSmin As Double = 100
            For iStage As Integer = 0 To Me.GetNumberOfStages()
                ' Same minimum over stages with an active wall, using FS_Bearing.
                If Me.Staging(iW).S(iStage).AnyWallIsActive Then FSmin = Math.Min(FSmin, Me.Staging(iW).S(iStage).FS_Bearing)
            Next
            Return FSmin
        End Function

        Public Sub AdjustStagesForNoWalls()
            ' Runs only when DontUseWalls is set; otherwise the stages are left untouched.
            If Not DontUseWalls Then Exit Sub
            Dim nStages As Integer = Me.GetNumberOfStages()
            Dim iStage, nWalls, iW As Integer
            For iStage = 0 To nStages
                nWalls = Me.GetNumberOfWalls()
                For iW = 0 To nWalls
                    ' For each stage and wall, the ground is made continuous across the wall
                    ' position and the base wall is switched off.
                    PassLastLeftPointToRight(Me.Staging(iW).S(iStage))
                    Me.Staging(iW).S(iStage).BaseWallIsActive = False
                Next iW
            Next iStage

            Dim sp As MOD_Supports.Support
            For Each sp In Supports
                ' Every support's and wall element's IsActive array is zeroed, so none of them is
                ' active at any stage afterwards.
                Mod_Math.ArraySetVal(sp.IsActive, 0)
            Next

            For Each WE As MOD_WallElements.WallElement In WallElements
                Mod_Math.ArraySetVal(WE.IsActive, 0)
            Next
        End Sub

        Private Sub PassLastLeftPointToRight(ByRef s As MOD_StageClass.Stage)
            ' Moves the first right-surface point onto the last left-surface point. A left end at
            ' (10, -5) puts the right start at (10, -5) as well.
            s.SurfaceR(0).Y = s.SurfaceL(s.SurfaceL.GetUpperBound(0)).Y
            s.SurfaceR(0).X = s.SurfaceL(s.SurfaceL.GetUpperBound(0)).X
        End Sub

        Public Function ReturnSlopeSearchAssumptionsOnStage(ByRef MyN As Integer) As MOD_SlopeStabl.SlopeSearch
            Dim SR As MOD_SlopeStabl.SlopeSearch
            SR = Nothing
            ' Stage-specific slope assumptions are found by stage number. With no entry (idx < 0),
            ' the section-wide SlopeSR(0) is used.
            Dim idx As Integer = MOD_SlopeStabilityStage.SlopeStabilityStageAssumptions.GetObjectIndexFromStageNumber(SlopeStageAssumptions, MyN)
            If idx < 0 Then
                SR = SlopeSR(0)
            Else
                SR = SlopeStageAssumptions(idx).SlopeSR
            End If
            Return SR
        End Function

    End Class

End Module
End Namespace
