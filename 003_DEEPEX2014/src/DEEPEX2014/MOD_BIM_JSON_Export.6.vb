' Builds IFC STEP text for the reinforcement of a concrete strut. Each function appends numbered
' entity lines ("#n= ...") to a StringBuilder, returns the text, and advances a ByRef entityId
' counter once per line, so the caller's next entity gets a fresh number. The descriptive function
' writes summary values as a property set linked to the strut. The detailed function walks the
' top, bottom, left and right reinforcement sets and hands each used set to a per-set builder. The
' per-set builder writes geometry and an IFCREINFORCINGBAR for every bar, then calls the rebar
' property writer, which links a property set to that bar; calls share one counter and must run in
' sequence.
Imports ConcreteSection = DEEPEX2014.MOD_ConcreteSections.ConcreteSection
Imports PrjInfoSettings = DEEPEX2014.MODprojectInfo.ProjectInformation

Namespace DEEPEX2014
Partial Module MOD_BIM_JSON_Export


    Partial Public Class ExportDeepEX3DtoJSONBIM


        ''' <summary>
        ''' Create descriptive reinforcement properties as a property set
        ''' </summary>
        Private Shared Function CreateDescriptiveReinforcementProperties(ByRef concreteSection As ConcreteSection,
                                                                            ByRef strutId As Integer,
                                                                            ByRef entityId As Integer) As String
            Dim sb As New Text.StringBuilder()
            ' propIds collects the number of each single-value property, so the property set
            ' written at the end can list them all.
            Dim propIds As New List(Of Integer)

            ' Create simple text properties for at-a-glance viewing
            sb.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('ReinforcementIsDefined',$,IFCBOOLEAN({If(concreteSection.ReinforcementIsDefined, ".T.", ".F.")}),$);")
            ' The number is recorded before the increment, and this Add-then-increment pair
            ' repeats for every property, so propIds holds exactly the ids written.
            propIds.Add(entityId)
            entityId += 1

            ' The two material indices are written as plain integers; no material lookup happens
            ' here.
            sb.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('ConcreteMatIndex',$,IFCINTEGER({concreteSection.ConcMatIndex}),$);")
            propIds.Add(entityId)
            entityId += 1

            sb.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('RebarMatIndex',$,IFCINTEGER({concreteSection.RebarMatIndex}),$);")
            propIds.Add(entityId)
            entityId += 1

            ' Add summarized rebar info
            ' Top reinforcement summary
            If concreteSection.RStop IsNot Nothing Then
                ' Totals cover used top sets only: two used sets of 3 and 2 bars with Ast 9.42 and
                ' 6.28 give TopRebarCount 5 and TopRebarTotalArea 15.7, and sets with Use false
                ' add nothing.
                Dim topBarCount As Integer = 0
                Dim topTotalArea As Double = 0
                Dim topBarNames As New List(Of String)
                Dim topBarDetails As New List(Of String)

                For i As Integer = 0 To concreteSection.RStop.Length - 1
                    Dim rs As MOD_ConcreteSections.ReinforcementSet = concreteSection.RStop(i)
                    If rs.Use Then
                        topBarCount += rs.N
                        topTotalArea += rs.Ast
                        topBarNames.Add(rs.R.Name)
                        ' Details pair each set's rebar name with its bar count, so a rebar named
                        ' X in a set with N 3 gives "X(3bars)"; names and details are later joined
                        ' with ", ".
                        topBarDetails.Add($"{rs.R.Name}({rs.N}bars)")
                    End If
                Next

                ' The four top properties are written only when the used sets hold at least one
                ' bar. An empty array, or sets that are all unused or have N 0, leaves no Top
                ' entries at all.
                If topBarCount > 0 Then
                    sb.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('TopRebarCount',$,IFCINTEGER({topBarCount}),$);")
                    propIds.Add(entityId)
                    entityId += 1

                    sb.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('TopRebarTotalArea',$,IFCREAL({topTotalArea}),$);")
                    propIds.Add(entityId)
                    entityId += 1

                    sb.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('TopRebarNames',$,IFCTEXT('{String.Join(", ", topBarNames)}'),$);")
                    propIds.Add(entityId)
                    entityId += 1

                    sb.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('TopRebarDetails',$,IFCTEXT('{String.Join(", ", topBarDetails)}'),$);")
                    propIds.Add(entityId)
                    entityId += 1
                End If
            End If

            ' Bottom reinforcement summary
            If concreteSection.RSbot IsNot Nothing Then
                ' Bottom sets are summed exactly as the top sets, into their own counters and
                ' lists.
                Dim botBarCount As Integer = 0
                Dim botTotalArea As Double = 0
                Dim botBarNames As New List(Of String)
                Dim botBarDetails As New List(Of String)

                For i As Integer = 0 To concreteSection.RSbot.Length - 1
                    Dim rs As MOD_ConcreteSections.ReinforcementSet = concreteSection.RSbot(i)
                    If rs.Use Then
                        botBarCount += rs.N
                        botTotalArea += rs.Ast
                        botBarNames.Add(rs.R.Name)
                        botBarDetails.Add($"{rs.R.Name}({rs.N}bars)")
                    End If
                Next

                ' As for the top, nothing is written when the used bottom sets hold no bars.
                If botBarCount > 0 Then
                    sb.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('BottomRebarCount',$,IFCINTEGER({botBarCount}),$);")
                    propIds.Add(entityId)
                    entityId += 1

                    sb.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('BottomRebarTotalArea',$,IFCREAL({botTotalArea}),$);")
                    propIds.Add(entityId)
                    entityId += 1

                    sb.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('BottomRebarNames',$,IFCTEXT('{String.Join(", ", botBarNames)}'),$);")
                    propIds.Add(entityId)
                    entityId += 1

                    sb.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('BottomRebarDetails',$,IFCTEXT('{String.Join(", ", botBarDetails)}'),$);")
                    propIds.Add(entityId)
                    entityId += 1
                End If
            End If

            ' Side reinforcement summary (both left and right side)
            Dim sideBarCount As Integer = 0
            ' Left and right sets feed one shared group of side totals, so a single SideRebarCount
            ' covers both faces. Entries are prefixed L: or R: so their face stays visible in the
            ' joined text.
            Dim sideTotalArea As Double = 0
            Dim sideBarNames As New List(Of String)
            Dim sideBarDetails As New List(Of String)

            ' Left side reinforcement
            If concreteSection.RSleft IsNot Nothing Then
                For i As Integer = 0 To concreteSection.RSleft.Length - 1
                    Dim rs As MOD_ConcreteSections.ReinforcementSet = concreteSection.RSleft(i)
                    If rs.Use Then
                        sideBarCount += rs.N
                        sideTotalArea += rs.Ast
                        sideBarNames.Add($"L:{rs.R.Name}")
                        sideBarDetails.Add($"L:{rs.R.Name}({rs.N}bars)")
                    End If
                Next
            End If

            ' Right side reinforcement
            If concreteSection.RSright IsNot Nothing Then
                ' Right sets are added after all left sets, so in the joined text every L: entry
                ' precedes every R: entry.
                For i As Integer = 0 To concreteSection.RSright.Length - 1
                    Dim rs As MOD_ConcreteSections.ReinforcementSet = concreteSection.RSright(i)
                    If rs.Use Then
                        sideBarCount += rs.N
                        sideTotalArea += rs.Ast
                        sideBarNames.Add($"R:{rs.R.Name}")
                        sideBarDetails.Add($"R:{rs.R.Name}({rs.N}bars)")
                    End If
                Next
            End If

            ' One used left set of 2 bars and one used right set of 2 bars give SideRebarCount 4,
            ' with SideRebarNames reading "L:name, R:name".
            If sideBarCount > 0 Then
                sb.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('SideRebarCount',$,IFCINTEGER({sideBarCount}),$);")
                propIds.Add(entityId)
                entityId += 1

                sb.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('SideRebarTotalArea',$,IFCREAL({sideTotalArea}),$);")
                propIds.Add(entityId)
                entityId += 1

                sb.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('SideRebarNames',$,IFCTEXT('{String.Join(", ", sideBarNames)}'),$);")
                propIds.Add(entityId)
                entityId += 1

                sb.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('SideRebarDetails',$,IFCTEXT('{String.Join(", ", sideBarDetails)}'),$);")
                propIds.Add(entityId)
                entityId += 1
            End If

            ' Stirrup information
            If concreteSection.Rv.D > 0 Then
                ' Stirrup values are written only when the stirrup bar diameter Rv.D is positive.
                ' Spacing Sv and the leg count come from the section, and the leg count is written
                ' as an IFCREAL.
                sb.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('StirrupDiameter',$,IFCREAL({concreteSection.Rv.D}),$);")
                propIds.Add(entityId)
                entityId += 1

                sb.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('StirrupSpacing',$,IFCREAL({concreteSection.Sv}),$);")
                propIds.Add(entityId)
                entityId += 1

                sb.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('StirrupLegs',$,IFCREAL({concreteSection.N_stirrup_legs}),$);")
                propIds.Add(entityId)
                entityId += 1
            End If

            ' Create property set if we have properties
            If propIds.Count > 0 Then
                ' Three properties are always added above, so this branch always runs. The set's
                ' own number is captured before the increment so the relation line can refer back
                ' to it.
                Dim propertySetId As Integer = entityId

                ' The set gets a fresh GUID from GenerateIFCGUID and refers to the fixed entity
                ' #4. Its property list is built as "(#a,#b,...)" from propIds, in the order
                ' written.
                sb.AppendLine($"#{entityId}= IFCPROPERTYSET('{GenerateIFCGUID()}',#4,'Pset_ConcreteStrutReinforcement','DeepEX Concrete Strut Reinforcement Properties',({String.Join(",", propIds.Select(Function(id) $"#{id}"))}));")
                entityId += 1

                ' Relate property set to the strut structural member
                sb.AppendLine($"#{entityId}= IFCRELDEFINESBYPROPERTIES('{GenerateIFCGUID()}',#4,'Reinforcement Properties','Defines reinforcement properties',(#{strutId}),#{propertySetId});")
                entityId += 1
            End If

            ' On return, entityId points one past the last entity written, ready for the next
            ' writer.
            Return sb.ToString()
        End Function

        ''' <summary>
        ''' Create detailed reinforcement elements for each used reinforcement set
        ''' </summary>
        Private Shared Function CreateDetailedReinforcementElements(ByRef concreteSection As ConcreteSection,
                                                    ByRef strutId As Integer,
                                                    ByRef strutPlacementId As Integer,
                                                    ByRef contextId As Integer,
                                                    ByRef strutLength As Double,
                                                    ByRef sectionHeight As Double,
                                                    ByRef sectionWidth As Double,
                                                    ByRef reinforcementIds As List(Of Integer),
                                                    ByRef entityId As Integer,
                                                    ByRef MyI As PrjInfoSettings,
                                                    ByRef angCutStart As Double,
                                                    ByRef angCutEnd As Double) As String

            Dim sb As New Text.StringBuilder()
            ' cvg scales the section's inputs to model units, and when UnitSystem is 1 it is also
            ' multiplied by 0.3048. Only the clearance rs.C is scaled here; height, width, length
            ' and angles are passed on as received.
            Dim cvg As Double = MyI.ConvDX
            If MyI.UnitSystem = 1 Then cvg = MyI.ConvDX * 0.3048

            ' Get maximum dimension of back surface for clearance calculations
            Dim maxBackDimension As Double = Math.Max(sectionHeight, sectionWidth)

            ' Top reinforcement sets
            If concreteSection.RStop IsNot Nothing Then
                ' maxBackDimension, the larger of section height and width, is passed only for top
                ' and bottom sets. It fills the two argument positions that take the cut angles
                ' for side sets, and the cut angles follow it.
                For i As Integer = 0 To concreteSection.RStop.Length - 1
                    Dim rs As MOD_ConcreteSections.ReinforcementSet = concreteSection.RStop(i)
                    ' Sets that are unused or have no bars are skipped, but i still counts every
                    ' array slot. The index passed on therefore matches the set's position in
                    ' RStop, such as 0 and 2 when slot 1 is skipped.
                    If rs.Use AndAlso rs.N > 0 Then
                        sb.Append(CreateReinforcementSet_StructuralMember(rs, "Top", i, strutPlacementId, contextId,
                            strutLength, sectionHeight, sectionWidth, rs.C * cvg, reinforcementIds, entityId, MyI,
                            maxBackDimension, maxBackDimension, angCutStart, angCutEnd))
                    End If
                Next
            End If

            ' Bottom reinforcement sets
            If concreteSection.RSbot IsNot Nothing Then
                ' Bottom sets use the same filter, index rule and argument order as the top sets.
                For i As Integer = 0 To concreteSection.RSbot.Length - 1
                    Dim rs As MOD_ConcreteSections.ReinforcementSet = concreteSection.RSbot(i)
                    If rs.Use AndAlso rs.N > 0 Then
                        sb.Append(CreateReinforcementSet_StructuralMember(rs, "Bottom", i, strutPlacementId, contextId,
                            strutLength, sectionHeight, sectionWidth, rs.C * cvg, reinforcementIds, entityId, MyI,
                            maxBackDimension, maxBackDimension, angCutStart, angCutEnd))
                    End If
                Next
            End If

            ' Left side reinforcement sets
            If concreteSection.RSleft IsNot Nothing Then
                ' Left and right sets use the same filter and index rule, but pass the cut angles
                ' first, followed by two zeros.
                For i As Integer = 0 To concreteSection.RSleft.Length - 1
                    Dim rs As MOD_ConcreteSections.ReinforcementSet = concreteSection.RSleft(i)
                    If rs.Use AndAlso rs.N > 0 Then
                        sb.Append(CreateReinforcementSet_StructuralMember(rs, "Left", i, strutPlacementId, contextId,
                            strutLength, sectionHeight, sectionWidth, rs.C * cvg, reinforcementIds, entityId, MyI,
                            angCutStart, angCutEnd, 0, 0))
                    End If
                Next
            End If

            ' Right side reinforcement sets
            If concreteSection.RSright IsNot Nothing Then
                For i As Integer = 0 To concreteSection.RSright.Length - 1
                    Dim rs As MOD_ConcreteSections.ReinforcementSet = concreteSection.RSright(i)
                    If rs.Use AndAlso rs.N > 0 Then
                        sb.Append(CreateReinforcementSet_StructuralMember(rs, "Right", i, strutPlacementId, contextId,
                            strutLength, sectionHeight, sectionWidth, rs.C * cvg, reinforcementIds, entityId, MyI,
                            angCutStart, angCutEnd, 0, 0))
                    End If
                Next
            End If

            ' The text of all sets is concatenated in top, bottom, left, right order.
            Return sb.ToString()
        End Function

        ''' <summary>
        ''' Create one IFCREINFORCINGBAR per bar of a reinforcement set, placed along the strut axis
        ''' </summary>
        Private Shared Function CreateReinforcementSet(ByRef rs As MOD_ConcreteSections.ReinforcementSet,
                                                       ByRef location As String,
                                                       ByRef setIndex As Integer,
                                                       ByRef strutPlacementId As Integer,
                                                       ByRef contextId As Integer,
                                                       ByRef strutLength As Double,
                                                       ByRef sectionHeight As Double,
                                                       ByRef sectionWidth As Double,
                                                       ByRef clearance As Double,
                                                       ByRef reinforcementIds As List(Of Integer),
                                                       ByRef entityId As Integer,
                                                       ByRef MyI As PrjInfoSettings,
                                                       Optional OffsetStart As Double = 0,
                                                       Optional OffsetEnd As Double = 0) As String

            ' For each bar, this writes nine geometry and bar entities plus the nine entities of
            ' CreateEssentialRebarProperties, numbered in order from entityId. A bar starting at
            ' 100 uses #100 to #107 for geometry, shapes and placement, #108 for the bar, #109 to
            ' #115 for its seven properties, #116 for the set and #117 for the relation; the next
            ' bar starts at #118.
            Dim sb As New Text.StringBuilder()
            Dim cvg As Double = MyI.ConvDX
            ' Here the factor scales only the bar diameter; clearance and section dimensions are
            ' used as passed.
            If MyI.UnitSystem = 1 Then cvg = MyI.ConvDX * 0.3048

            ' Bar radius in model units
            Dim rebarRadius As Double = rs.R.D * cvg / 2
            ' A radius under 0.003 is replaced by 0.006: D 4 with cvg 0.001 gives 0.002, which
            ' becomes 0.006, and a zero diameter also yields a solid of radius 0.006.
            If rebarRadius < 0.003 Then rebarRadius = 0.006

            ' Base offset of the set within the section
            Dim xOffset As Double = 0
            ' The set sits against its face, inset by clearance, on a section centred on the strut
            ' axis, so top bars lie at +height/2 - clearance. ToUpper makes the match
            ' case-insensitive. An unrecognised location leaves both offsets and the spread at 0,
            ' so all its bars land on the axis.
            Dim yOffset As Double = 0
            Select Case location.ToUpper()
                Case "TOP"
                    xOffset = 0
                    yOffset = sectionHeight / 2 - clearance
                Case "BOTTOM"
                    xOffset = 0
                    yOffset = -sectionHeight / 2 + clearance
                Case "LEFT"
                    xOffset = -sectionWidth / 2 + clearance
                    yOffset = 0
                Case "RIGHT"
                    xOffset = sectionWidth / 2 - clearance
                    yOffset = 0
            End Select

            ' The loop runs N times. With N 0 the bound is -1, the loop does not run and nothing
            ' is written.
            For barIdx As Integer = 0 To CInt(rs.N - 1)
                Dim dx As Double = 0
                Dim dy As Double = 0

                ' Distribute the bars evenly across the section
                If rs.N > 1 Then
                    ' A single bar keeps dx and dy at 0 and sits in the middle of its face.
                    Select Case location.ToUpper()
                        Case "TOP", "BOTTOM"
                            ' Top and bottom bars are spread along x, with the first and last bars
                            ' on the clearance lines. Width 0.4, clearance 0.05 and N 3 give
                            ' availableWidth 0.3, spacing 0.15 and dx values of -0.15, 0 and 0.15.
                            Dim availableWidth As Double = sectionWidth - 2 * clearance
                            If rs.N > 1 Then
                                Dim spacing As Double = availableWidth / (rs.N - 1)
                                dx = -availableWidth / 2 + barIdx * spacing
                            End If
                        Case "LEFT", "RIGHT"
                            ' Left and right bars are spread along y in the same way, over the
                            ' height minus twice the clearance, rising as barIdx grows.
                            Dim availableHeight As Double = sectionHeight - 2 * clearance
                            If rs.N > 1 Then
                                Dim spacing As Double = availableHeight / (rs.N - 1)
                                dy = -availableHeight / 2 + barIdx * spacing
                            End If
                    End Select
                End If

                Dim x As Double = xOffset + dx
                Dim y As Double = yOffset + dy

                ' Bar axis start and end points
                Dim zStart As Double = OffsetStart
                ' Coordinates are in the strut's local system, with the bar running along z from
                ' OffsetStart; x and y give its position within the section.
                sb.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({x.ToString("F6")},{y.ToString("F6")},{zStart.ToString("F6")}));")
                Dim startPointId As Integer = entityId
                entityId += 1

                ' Only the end offset is taken off the end point. For a strutLength of 10, OffsetStart
                ' 0.5 and OffsetEnd 0.3, the bar runs from z = 0.5 to z = 9.7.
                Dim zEnd As Double = strutLength - OffsetEnd
                sb.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({x.ToString("F6")},{y.ToString("F6")},{zEnd.ToString("F6")}));")
                Dim endPointId As Integer = entityId
                entityId += 1

                ' The two-point polyline is the bar axis. It serves both as the sweep path of the
                ' solid and as the Axis representation below.
                sb.AppendLine($"#{entityId}= IFCPOLYLINE((#{startPointId},#{endPointId}));")
                Dim polylineId As Integer = entityId
                entityId += 1

                ' Swept disk solid along the bar axis
                sb.AppendLine($"#{entityId}= IFCSWEPTDISKSOLID(#{polylineId},{rebarRadius.ToString("F6")},$,$,$);")
                Dim sweptSolidId As Integer = entityId
                entityId += 1

                ' Both representations are registered in contextId, and the product shape lists
                ' the body first, then the axis.
                sb.AppendLine($"#{entityId}= IFCSHAPEREPRESENTATION(#{contextId},'Body','AdvancedSweptSolid',(#{sweptSolidId}));")
                Dim bodyRepId As Integer = entityId
                entityId += 1

                sb.AppendLine($"#{entityId}= IFCSHAPEREPRESENTATION(#{contextId},'Axis','Curve3D',(#{polylineId}));")
                Dim axisRepId As Integer = entityId
                entityId += 1

                sb.AppendLine($"#{entityId}= IFCPRODUCTDEFINITIONSHAPE($,$,(#{bodyRepId},#{axisRepId}));")
                Dim productShapeId As Integer = entityId
                entityId += 1

                ' The placement is relative to strutPlacementId, so the bar coordinates above are
                ' read in the strut's frame.
                sb.AppendLine($"#{entityId}= IFCLOCALPLACEMENT(#{strutPlacementId},$);")
                Dim placementId As Integer = entityId
                entityId += 1

                ' Reinforcing bar entity
                Dim rebarGuid As String = GenerateIFCGUID()
                ' The name joins location, set index, bar index, rebar name and diameter, so bar 2
                ' of top set 0 with rebar X of D 16 gives "Top_Rebar_0_2_X_D16". The description
                ' counts bars from 1.
                Dim rebarName As String = $"{location}_Rebar_{setIndex}_{barIdx}_{rs.R.Name}_D{rs.R.D}"
                Dim rebarDescription As String = $"{rs.R.Name} D{rs.R.D}mm {location} reinforcement bar #{barIdx + 1} of {rs.N}"
                ' The rebar's Standard fills the steel grade slot. The diameter is written
                ' unscaled, with six decimals in the invariant culture, and #4 is the fixed second
                ' argument, as in the property sets.
                sb.AppendLine($"#{entityId}= IFCREINFORCINGBAR('{rebarGuid}',#4,'{rebarName}','{rebarDescription}',$,#{placementId},#{productShapeId},$,'{rs.R.Standard}',{rs.R.D.ToString("F6", System.Globalization.CultureInfo.InvariantCulture)},$,$,$,$);")
                Dim barId As Integer = entityId
                entityId += 1

                ' Properties are numbered straight after the bar. barId is then appended to the
                ' caller's reinforcementIds, one entry per bar, in the order the bars are written.
                sb.Append(CreateEssentialRebarProperties(barId, rs, location, barIdx, strutLength, rebarRadius, entityId))
                reinforcementIds.Add(barId)
            Next

            Return sb.ToString()
        End Function

        ''' <summary>
        ''' Create the standard property set of a reinforcing bar from a reinforcement set
        ''' </summary>
        Private Shared Function CreateEssentialRebarProperties(barId As Integer,
                                                               ByRef rs As MOD_ConcreteSections.ReinforcementSet,
                                                               location As String,
                                                               barIndex As Integer,
                                                               barLength As Double,
                                                               rebarRadius As Double,
                                                               ByRef entityId As Integer) As String
            ' Writes seven single-value properties, a property set and a relation, always in that
            ' order, so each call uses exactly nine entity numbers. Values come from the set's
            ' rebar rs.R, so CrossSectionArea is rs.R.Ast rather than the rs.Ast summed by the
            ' descriptive summary.
            Dim sb As New Text.StringBuilder()
            Dim propIds As New List(Of Integer)

            ' NominalDiameter is the raw rebar diameter, while BarRadius is the scaled and
            ' possibly raised radius: D 16 with cvg 0.001 gives BarRadius 0.008000.
            sb.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('NominalDiameter',$,IFCREAL({rs.R.D}),$);")
            propIds.Add(entityId)
            entityId += 1

            ' BarLength is the length passed in, rounded to three decimals. CreateReinforcementSet
            ' passes the full strut length, not the span between the offset end points.
            sb.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('BarLength',$,IFCREAL({barLength.ToString("F3")}),$);")
            propIds.Add(entityId)
            entityId += 1

            sb.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('CrossSectionArea',$,IFCREAL({rs.R.Ast}),$);")
            propIds.Add(entityId)
            entityId += 1

            ' The surface is written as RIBBED whatever the rebar data.
            sb.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('BarSurface',$,IFCTEXT('RIBBED'),$);")
            propIds.Add(entityId)
            entityId += 1

            sb.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('SteelGrade',$,IFCTEXT('{rs.R.Standard}'),$);")
            propIds.Add(entityId)
            entityId += 1

            sb.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('RebarLocation',$,IFCTEXT('{location}'),$);")
            propIds.Add(entityId)
            entityId += 1

            sb.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('BarRadius',$,IFCREAL({rebarRadius.ToString("F6")}),$);")
            propIds.Add(entityId)
            entityId += 1

            ' Seven properties are always added, so the set and relation are always written, and
            ' the set number is taken before the increment.
            If propIds.Count > 0 Then
                Dim propertySetId As Integer = entityId

                sb.AppendLine($"#{entityId}= IFCPROPERTYSET('{GenerateIFCGUID()}',#4,'Pset_ReinforcingBarCommon','Standard reinforcing bar properties',({String.Join(",", propIds.Select(Function(id) $"#{id}"))}));")
                entityId += 1

                ' Relate property set to the bar
                sb.AppendLine($"#{entityId}= IFCRELDEFINESBYPROPERTIES('{GenerateIFCGUID()}',#4,'Rebar Properties','Defines reinforcing bar properties',(#{barId}),#{propertySetId});")
                entityId += 1
            End If

            Return sb.ToString()
        End Function

        ''' <summary>
        ''' Create the standard property set of a reinforcing bar from a single rebar
        ''' </summary>
        Private Shared Function CreateEssentialRebarProperties(barId As Integer,
                                                               ByRef rb As MOD_Concrete.Rebar,
                                                               location As String,
                                                               barIndex As Integer,
                                                               barLength As Double,
                                                               rebarRadius As Double,
                                                               ByRef entityId As Integer) As String
            ' Same layout, order and names as the overload above, but fed from a single Rebar rb.
            ' Either overload uses nine entity numbers per call.
            Dim sb As New Text.StringBuilder()
            Dim propIds As New List(Of Integer)

            sb.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('NominalDiameter',$,IFCREAL({rb.D}),$);")
            propIds.Add(entityId)
            entityId += 1

            sb.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('BarLength',$,IFCREAL({barLength.ToString("F3")}),$);")
            propIds.Add(entityId)
            entityId += 1

            ' rb.Ast is written as the cross-section area without scaling, just as rb.D is written
            ' as the diameter.
            sb.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('CrossSectionArea',$,IFCREAL({rb.Ast}),$);")
            propIds.Add(entityId)
            entityId += 1

            sb.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('BarSurface',$,IFCTEXT('RIBBED'),$);")
            propIds.Add(entityId)
            entityId += 1

            sb.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('SteelGrade',$,IFCTEXT('{rb.Standard}'),$);")
            propIds.Add(entityId)
            entityId += 1

            sb.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('RebarLocation',$,IFCTEXT('{location}'),$);")
            propIds.Add(entityId)
            entityId += 1

            sb.AppendLine($"#{entityId}= IFCPROPERTYSINGLEVALUE('BarRadius',$,IFCREAL({rebarRadius.ToString("F6")}),$);")
            propIds.Add(entityId)
            entityId += 1

            If propIds.Count > 0 Then
                Dim propertySetId As Integer = entityId

                sb.AppendLine($"#{entityId}= IFCPROPERTYSET('{GenerateIFCGUID()}',#4,'Pset_ReinforcingBarCommon','Standard reinforcing bar properties',({String.Join(",", propIds.Select(Function(id) $"#{id}"))}));")
                entityId += 1

                ' Relate property set to the bar
                sb.AppendLine($"#{entityId}= IFCRELDEFINESBYPROPERTIES('{GenerateIFCGUID()}',#4,'Rebar Properties','Defines reinforcing bar properties',(#{barId}),#{propertySetId});")
                entityId += 1
            End If

            ' Returns the text, with entityId one past the relation just written.
            Return sb.ToString()
        End Function

    End Class
End Module
End Namespace
