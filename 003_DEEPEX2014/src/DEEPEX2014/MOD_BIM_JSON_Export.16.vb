Imports DeepEx2.Extensions
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Globalization
Imports DEEPEX2014

Namespace DEEPEX2014
Partial Module MOD_BIM_JSON_Export

    Partial Public Class ExportDeepEX3DtoJSONBIM

        ''' <summary>
        ''' Writes the reinforcement of a T section with the flange at the top. The section frame is
        ''' centred on the origin, so y runs from -Hh/2 to Hh/2. Every emitted entity takes the next
        ''' number from entityId, and each bar's entity id is appended to reinforcementIds. Flange,
        ''' second web layer, side bar and tie output is added whether standard or user bars are
        ''' chosen, so RStop and RSbot must hold at least one element in both cases.
        ''' </summary>
        Private Shared Function CreateTSectionWallReinforcement(ByRef concreteSection As ConcreteSection, ByRef wallItemPlacementId As Integer,
                                          ByRef contextId As Integer, ByRef wallLength As Double,
                                          ByRef reinforcementIds As List(Of Integer), ByRef entityId As Integer,
                                          ByRef MyI As ProjectInformation) As String
            Dim sb As New StringBuilder()
            Dim cnvXf As Double = MyI.ConvDX
            ' 0.3048 turns feet into metres, so imperial sizes are scaled by ConvDX and then to
            ' metres. For example, with ConvDX 1 a 10 ft height becomes 3.048.
            If MyI.UnitSystem = unitSystem.imperial Then cnvXf = cnvXf * 0.3048
            Dim Bb As Double = concreteSection.Bf * cnvXf
            Dim Hh As Double = concreteSection.H * cnvXf
            Dim Wb As Double = concreteSection.Tw * cnvXf
            Dim Tff As Double = concreteSection.Tf * cnvXf


            If Not concreteSection.UseUserRebars Then
                ' Create Stop rebars
                If concreteSection.RStop IsNot Nothing Then
                    For i = 0 To concreteSection.RStop.Length - 1
                        Dim RB = concreteSection.RStop(i)
                        If RB.Use AndAlso RB.N > 0 Then
                            ' The top sets span the flange width Bb, because in this orientation
                            ' the flange forms the top of the section.
                            sb.Append(CreateWallReinforcementSet(RB, "Top", i, wallItemPlacementId, contextId, wallLength, Hh, Bb, RB.C * cnvXf, reinforcementIds, entityId, MyI))
                        End If
                    Next
                End If

                ' Create Sbot rebars
                If concreteSection.RSbot IsNot Nothing Then
                    For i = 0 To concreteSection.RSbot.Length - 1
                        Dim RB = concreteSection.RSbot(i)
                        If RB.Use AndAlso RB.N > 0 Then
                            ' The bottom sets span only the web width Wb, the lower end of the T.
                            sb.Append(CreateWallReinforcementSet(RB, "BOTTOM", i, wallItemPlacementId, contextId, wallLength, Hh, Wb, RB.C * cnvXf, reinforcementIds, entityId, MyI))
                        End If
                    Next
                End If

            Else
                If concreteSection.UserRebars IsNot Nothing Then
                    If concreteSection.UserRebars.Count > 0 Then
                        sb.Append(CreateConcreteSectionUserReinforcement(concreteSection, wallItemPlacementId, contextId, wallLength, reinforcementIds, entityId, MyI))
                    End If
                End If
            End If

            ' Get Y coordinate for top flange reinforcement (highest portion)
            Dim yTopFlange = Hh / 2 - Tff + concreteSection.RStop(0).C * cnvXf
            ' Handle innerflange reinforcement (U/T flange) - if defined
            ' We need to generate start/end points for the reinforcement line
            If concreteSection.Tsection_HasInnerFlangeReinf Then
                If concreteSection.Tsection_InnerFlange.R.D > 0 And concreteSection.Tsection_InnerFlange.nBars > 0 Then

                    Dim Ibi As Double = Bb / concreteSection.RStop(0).N
                    Dim x2 As Double = Wb / 2 - concreteSection.RSbot(0).C * cnvXf ' Start X at the web face
                    Dim x1 As Double = Bb / 2 - concreteSection.RStop(0).C * cnvXf


                    ' The row lies at Hh/2 - Tff + C, which is the flange underside plus cover.
                    ' For example, Hh 1.0, Tff 0.3 and C 0.05 give 0.25. It runs from the web bar
                    ' line out to the right flange tip. The next call mirrors it to the left with
                    ' set index 1, so bar names stay distinct.
                    sb.Append(CreateReinforcementLineFromCoordinates(concreteSection.Tsection_InnerFlange.R, concreteSection.Tsection_InnerFlange.nBars, 0, wallItemPlacementId, contextId,
                                                x2, yTopFlange, x1, yTopFlange, wallLength, reinforcementIds, entityId, MyI))

                    sb.Append(CreateReinforcementLineFromCoordinates(concreteSection.Tsection_InnerFlange.R, concreteSection.Tsection_InnerFlange.nBars, 1, wallItemPlacementId, contextId,
                                                -x2, yTopFlange, -x1, yTopFlange, wallLength, reinforcementIds, entityId, MyI))


                End If

            End If

            ' Get Y coordinate for bottom layer - 1 (Sbot(0), below the web)
            Dim yBottomLayer1 As Double = -Hh / 2 + concreteSection.RSbot(0).C * cnvXf
            ' Handle web 2nd layer reinforcement if defined
            If concreteSection.Tsection_UseWeb2ndLayer AndAlso concreteSection.Tsection_Web2ndLayer IsNot Nothing Then
                If concreteSection.Tsection_Web2ndLayer.R.D > 0 And concreteSection.Tsection_Web2ndLayer.nBars > 0 Then
                    ' The second layer sits above the bottom bars by half of each bar diameter
                    ' plus one tie diameter. For example, C 0.05, bottom bar 0.02, second-layer
                    ' bar 0.016 and tie 0.01 give -Hh/2 + 0.078 when cnvXf is 1.
                    Dim y_web2ndlayer = -Hh / 2 + (concreteSection.RSbot(0).C + concreteSection.RSbot(0).R.D / 2 + concreteSection.Tsection_Web2ndLayer.R.D / 2 + concreteSection.Rv.D) * cnvXf
                    Dim x1 As Double = -Wb / 2 + concreteSection.RSbot(0).C * cnvXf ' Start X of the layer
                    Dim x2 As Double = Wb / 2 - concreteSection.RSbot(0).C * cnvXf

                    sb.Append(CreateReinforcementLineFromCoordinates(concreteSection.Tsection_Web2ndLayer.R, concreteSection.Tsection_Web2ndLayer.nBars, 0, wallItemPlacementId, contextId,
                                                        x1, y_web2ndlayer, x2, y_web2ndlayer, wallLength, reinforcementIds, entityId, MyI))

                    ' Update yBottomLayer1 to the second layer position for side bars and ties
                    yBottomLayer1 = y_web2ndlayer
                End If

            End If


            ' Handle web side bars if defined (on left and right sides of the web)
            If concreteSection.Tsection_DefineSideBars AndAlso
               concreteSection.Tsection_RBside.D > 0 AndAlso concreteSection.Tsection_RBspace > 0 Then
                ' Left web side
                Dim xLeftSide = -Wb / 2 + concreteSection.RSbot(0).C * cnvXf
                Dim xRightSide = Wb / 2 - concreteSection.RSbot(0).C * cnvXf
                ' Calculate start and end Y for side bars (from bottom to top, with spacing)
                Dim yStartSide = yBottomLayer1 + concreteSection.Tsection_RBspace * cnvXf
                ' Side bars start one spacing above the bottom or second web layer and stop one
                ' spacing below the flange row, so they do not sit on those bars.
                Dim yEndSide = yTopFlange - concreteSection.Tsection_RBspace * cnvXf
                ' Converting the Double ratio to Integer rounds to nearest, with halves going to
                ' even, and does not truncate. A span of 0.3 with spacing 0.2 gives 1.5, which
                ' becomes 2. A negative span gives a count below 1, and the side bars are then
                ' skipped.
                Dim nBarsSide As Integer = ((yEndSide - yStartSide) / (concreteSection.Tsection_RBspace * cnvXf))

                If nBarsSide >= 1 Then
                    ' Light vertical side bars on left and right
                    ' Left side of web 
                    sb.Append(CreateReinforcementLineFromCoordinates(concreteSection.Tsection_RBside, nBarsSide, 0, wallItemPlacementId, contextId, xLeftSide, yStartSide, xLeftSide, yEndSide, wallLength, reinforcementIds, entityId, MyI))
                    ' Bars include both end points, so the real pitch is span / (n - 1) rather
                    ' than the set spacing. With the 0.3 span and 2 bars they sit 0.3 apart. The
                    ' right side uses set index 1 so its bar names differ from the left side.
                    sb.Append(CreateReinforcementLineFromCoordinates(concreteSection.Tsection_RBside, nBarsSide, 1, wallItemPlacementId, contextId, xRightSide, yStartSide, xRightSide, yEndSide, wallLength, reinforcementIds, entityId, MyI))
                End If
            End If

            ' ========= RECTANGULAR TIES FOR T-SECTION =========
            If concreteSection.Rv.D > 0 Then
                ' Ties around the web
                Dim yTopTie_Top = Hh / 2 - (concreteSection.RStop(0).C - concreteSection.RStop(0).R.D / 2 - concreteSection.Rv.D / 2) * cnvXf
                ' Each tie edge sits inside the concrete face by the cover less half the main bar
                ' and half the tie. This puts the tie centreline just outside the main bar. For
                ' example, C 0.05, bar 0.02 and tie 0.01 give 0.05 - 0.01 - 0.005 = 0.035.
                Dim yBottomTie_Top = -Hh / 2 + (concreteSection.RSbot(0).C - concreteSection.RSbot(0).R.D / 2 - concreteSection.Rv.D / 2) * cnvXf
                Dim xLeftTie_Top = -Wb / 2 + (concreteSection.RSbot(0).C - concreteSection.RSbot(0).R.D / 2 - concreteSection.Rv.D / 2) * cnvXf
                Dim xRightTie_Top = Wb / 2 - (concreteSection.RSbot(0).C - concreteSection.RSbot(0).R.D / 2 - concreteSection.Rv.D / 2) * cnvXf

                ' Tie spacing Sv is scaled like the section sizes before it is passed on. Corners
                ' go in as left, bottom, right, top.
                sb.Append(CreateRectangularTies(concreteSection.Rv, concreteSection.Sv * cnvXf, wallItemPlacementId, contextId, wallLength, xLeftTie_Top, yBottomTie_Top, xRightTie_Top, yTopTie_Top, reinforcementIds, entityId, MyI))

                ' The flange tie loop depends only on this flag, not on the inner flange diameter
                ' and bar count checked above.
                If concreteSection.Tsection_HasInnerFlangeReinf Then
                    ' Ties around the flange
                    yBottomTie_Top = Hh / 2 - Tff + (concreteSection.RStop(0).C - concreteSection.Tsection_InnerFlange.R.D / 2 - concreteSection.Rv.D / 2) * cnvXf
                    yTopTie_Top = Hh / 2 - (concreteSection.RStop(0).C - concreteSection.RStop(0).R.D / 2 - concreteSection.Rv.D / 2) * cnvXf
                    xLeftTie_Top = -Bb / 2 + (concreteSection.RStop(0).C - concreteSection.RStop(0).R.D / 2 - concreteSection.Rv.D / 2) * cnvXf
                    xRightTie_Top = +Bb / 2 - (concreteSection.RStop(0).C - concreteSection.RStop(0).R.D / 2 - concreteSection.Rv.D / 2) * cnvXf
                    sb.Append(CreateRectangularTies(concreteSection.Rv, concreteSection.Sv * cnvXf, wallItemPlacementId, contextId, wallLength, xLeftTie_Top, yBottomTie_Top, xRightTie_Top, yTopTie_Top, reinforcementIds, entityId, MyI))
                End If

            End If

            Return sb.ToString()
        End Function

        ''' <summary>
        ''' Writes the same reinforcement for the section turned upside down, with the flange at the
        ''' bottom and the web at the top. Bb and Wb, and the flange and web y positions, swap roles
        ''' compared with CreateTSectionWallReinforcement.
        ''' </summary>
        Private Shared Function CreateTSectionWallReinforcement_Reverse(ByRef concreteSection As ConcreteSection, ByRef wallItemPlacementId As Integer,
                                          ByRef contextId As Integer, ByRef wallLength As Double,
                                          ByRef reinforcementIds As List(Of Integer), ByRef entityId As Integer,
                                          ByRef MyI As ProjectInformation) As String
            Dim sb As New StringBuilder()
            Dim cnvXf As Double = MyI.ConvDX
            If MyI.UnitSystem = unitSystem.imperial Then cnvXf = cnvXf * 0.3048
            Dim Bb As Double = concreteSection.Bf * cnvXf
            Dim Hh As Double = concreteSection.H * cnvXf
            Dim Wb As Double = concreteSection.Tw * cnvXf
            Dim Tff As Double = concreteSection.Tf * cnvXf


            If Not concreteSection.UseUserRebars Then
                ' Create Stop rebars
                If concreteSection.RStop IsNot Nothing Then
                    For i = 0 To concreteSection.RStop.Length - 1
                        Dim RB = concreteSection.RStop(i)
                        If RB.Use AndAlso RB.N > 0 Then
                            ' Here the top sets span only the web width, since the web is the top
                            ' of the flipped section.
                            sb.Append(CreateWallReinforcementSet(RB, "Top", i, wallItemPlacementId, contextId, wallLength, Hh, Wb, RB.C * cnvXf, reinforcementIds, entityId, MyI))
                        End If
                    Next
                End If

                ' Create Sbot rebars
                If concreteSection.RSbot IsNot Nothing Then
                    For i = 0 To concreteSection.RSbot.Length - 1
                        Dim RB = concreteSection.RSbot(i)
                        If RB.Use AndAlso RB.N > 0 Then
                            ' Here the bottom sets span the flange width Bb, which is the lower
                            ' face in this orientation.
                            sb.Append(CreateWallReinforcementSet(RB, "BOTTOM", i, wallItemPlacementId, contextId, wallLength, Hh, Bb, RB.C * cnvXf, reinforcementIds, entityId, MyI))
                        End If
                    Next
                End If

            Else
                If concreteSection.UserRebars IsNot Nothing Then
                    If concreteSection.UserRebars.Count > 0 Then
                        sb.Append(CreateConcreteSectionUserReinforcement(concreteSection, wallItemPlacementId, contextId, wallLength, reinforcementIds, entityId, MyI))
                    End If
                End If
            End If

            ' Get Y coordinate for the flange reinforcement (lowest portion)
            Dim yBottomFlange = -Hh / 2 + (Tff - concreteSection.RSbot(0).C * cnvXf)
            ' Handle innerflange reinforcement (U/T flange) - if defined
            ' We need to generate start/end points for the reinforcement line
            If concreteSection.Tsection_HasInnerFlangeReinf Then
                If concreteSection.Tsection_InnerFlange.R.D > 0 And concreteSection.Tsection_InnerFlange.nBars > 0 Then

                    Dim Ibi As Double = Bb / concreteSection.RStop(0).N
                    Dim x2 As Double = Wb / 2 - concreteSection.RSbot(0).C * cnvXf ' Start X at the web face
                    Dim x1 As Double = Bb / 2 - +concreteSection.RSbot(0).C * cnvXf


                    ' The row lies at -Hh/2 + Tff - C, which is the flange upper face less cover.
                    ' For example, Hh 1.0, Tff 0.3 and C 0.05 give -0.25.
                    sb.Append(CreateReinforcementLineFromCoordinates(concreteSection.Tsection_InnerFlange.R, concreteSection.Tsection_InnerFlange.nBars, 0, wallItemPlacementId, contextId,
                                                x2, yBottomFlange, x1, yBottomFlange, wallLength, reinforcementIds, entityId, MyI))

                    sb.Append(CreateReinforcementLineFromCoordinates(concreteSection.Tsection_InnerFlange.R, concreteSection.Tsection_InnerFlange.nBars, 1, wallItemPlacementId, contextId,
                                                -x2, yBottomFlange, -x1, yBottomFlange, wallLength, reinforcementIds, entityId, MyI))


                End If

            End If

            ' Get Y coordinate for the top layer of the web (Stop(0))
            Dim yBottomWeb As Double = Hh / 2 - concreteSection.RStop(0).C * cnvXf
            ' Handle web 2nd layer reinforcement if defined
            If concreteSection.Tsection_UseWeb2ndLayer AndAlso concreteSection.Tsection_Web2ndLayer IsNot Nothing Then
                If concreteSection.Tsection_Web2ndLayer.R.D > 0 And concreteSection.Tsection_Web2ndLayer.nBars > 0 Then
                    ' The second layer sits below the top bars by half of each bar diameter plus
                    ' one tie diameter, mirroring the normal orientation.
                    Dim y_web2ndlayer = Hh / 2 - (concreteSection.RStop(0).C + concreteSection.RStop(0).R.D / 2 + concreteSection.Tsection_Web2ndLayer.R.D / 2 + concreteSection.Rv.D) * cnvXf
                    Dim x1 As Double = -Wb / 2 + concreteSection.RSbot(0).C * cnvXf ' Start X of the layer
                    Dim x2 As Double = Wb / 2 - concreteSection.RSbot(0).C * cnvXf

                    sb.Append(CreateReinforcementLineFromCoordinates(concreteSection.Tsection_Web2ndLayer.R, concreteSection.Tsection_Web2ndLayer.nBars, 0, wallItemPlacementId, contextId,
                                                        x1, y_web2ndlayer, x2, y_web2ndlayer, wallLength, reinforcementIds, entityId, MyI))

                    ' Update yBottomWeb to the second layer position for side bars and ties
                    yBottomWeb = y_web2ndlayer
                End If

            End If


            ' Handle web side bars if defined (on left and right sides of the web)
            If concreteSection.Tsection_DefineSideBars AndAlso
               concreteSection.Tsection_RBside.D > 0 AndAlso concreteSection.Tsection_RBspace > 0 Then
                ' Left web side
                Dim xLeftSide = -Wb / 2 + concreteSection.RSbot(0).C * cnvXf
                Dim xRightSide = Wb / 2 - concreteSection.RSbot(0).C * cnvXf
                ' Calculate start and end Y for side bars (from top to bottom, with spacing)
                Dim yStartSide = yBottomWeb - concreteSection.Tsection_RBspace * cnvXf
                Dim yEndSide = yBottomFlange + concreteSection.Tsection_RBspace * cnvXf
                ' Side bars run downward here, so the span is taken as start minus end before
                ' rounding the count. A negative span gives a count below 1, and the side bars are
                ' then skipped.
                Dim nBarsSide As Integer = ((yStartSide - yEndSide) / (concreteSection.Tsection_RBspace * cnvXf))

                If nBarsSide >= 1 Then
                    ' Light vertical side bars on left and right
                    ' Left side of web 
                    sb.Append(CreateReinforcementLineFromCoordinates(concreteSection.Tsection_RBside, nBarsSide, 0, wallItemPlacementId, contextId, xLeftSide, yStartSide, xLeftSide, yEndSide, wallLength, reinforcementIds, entityId, MyI))
                    sb.Append(CreateReinforcementLineFromCoordinates(concreteSection.Tsection_RBside, nBarsSide, 1, wallItemPlacementId, contextId, xRightSide, yStartSide, xRightSide, yEndSide, wallLength, reinforcementIds, entityId, MyI))
                End If
            End If

            ' ========= RECTANGULAR TIES FOR T-SECTION =========
            If concreteSection.Rv.D > 0 Then
                ' Ties around the web
                Dim yTopTie_Top = Hh / 2 - (concreteSection.RStop(0).C - concreteSection.RStop(0).R.D / 2 - concreteSection.Rv.D / 2) * cnvXf
                Dim yBottomTie_Top = -Hh / 2 + (concreteSection.RSbot(0).C - concreteSection.RSbot(0).R.D / 2 - concreteSection.Rv.D / 2) * cnvXf
                Dim xLeftTie_Top = -Wb / 2 + (concreteSection.RStop(0).C - concreteSection.RStop(0).R.D / 2 - concreteSection.Rv.D / 2) * cnvXf
                Dim xRightTie_Top = Wb / 2 - (concreteSection.RStop(0).C - concreteSection.RStop(0).R.D / 2 - concreteSection.Rv.D / 2) * cnvXf

                sb.Append(CreateRectangularTies(concreteSection.Rv, concreteSection.Sv * cnvXf, wallItemPlacementId, contextId, wallLength, xLeftTie_Top, yBottomTie_Top, xRightTie_Top, yTopTie_Top, reinforcementIds, entityId, MyI))

                If concreteSection.Tsection_HasInnerFlangeReinf Then
                    ' Ties around the flange
                    yBottomTie_Top = -Hh / 2 + Tff - (concreteSection.RSbot(0).C - concreteSection.Tsection_InnerFlange.R.D / 2 - concreteSection.Rv.D / 2) * cnvXf
                    ' In this orientation the flange tie loop runs from the flange's inner face
                    ' down to the bottom bar line.
                    yTopTie_Top = -Hh / 2 + (concreteSection.RSbot(0).C - concreteSection.RSbot(0).R.D / 2 - concreteSection.Rv.D / 2) * cnvXf
                    xLeftTie_Top = -Bb / 2 + (concreteSection.RSbot(0).C - concreteSection.RSbot(0).R.D / 2 - concreteSection.Rv.D / 2) * cnvXf
                    xRightTie_Top = Bb / 2 - (concreteSection.RSbot(0).C - concreteSection.RSbot(0).R.D / 2 - concreteSection.Rv.D / 2) * cnvXf
                    sb.Append(CreateRectangularTies(concreteSection.Rv, concreteSection.Sv * cnvXf, wallItemPlacementId, contextId, wallLength, xLeftTie_Top, yBottomTie_Top, xRightTie_Top, yTopTie_Top, reinforcementIds, entityId, MyI))
                End If

            End If

            Return sb.ToString()
        End Function

        ''' <summary>
        ''' Emits every user-defined layer in list order, passing the list index so that bar names
        ''' from different layers differ. Returns an empty string when user bars are off or the list
        ''' is Nothing or empty.
        ''' </summary>
        Private Shared Function CreateConcreteSectionUserReinforcement(ByRef concreteSection As ConcreteSection, ByRef wallPlacementId As Integer, ByRef contextId As Integer, ByRef wallLength As Double, ByRef reinforcementIds As List(Of Integer), ByRef entityId As Integer, ByRef MyI As ProjectInformation) As String
            Dim sb As New StringBuilder()

            ' Check if using user rebars
            If Not concreteSection.UseUserRebars OrElse concreteSection.UserRebars Is Nothing OrElse concreteSection.UserRebars.Count = 0 Then
                Return "" ' Return empty string if no user rebars
            End If

            ' Create reinforcement for each layer
            For layerIndex As Integer = 0 To concreteSection.UserRebars.Count - 1
                Dim layer As ReinforcementLayer = concreteSection.UserRebars(layerIndex)
                sb.Append(CreateReinforcementLayer(layer, layerIndex, wallPlacementId, contextId, wallLength, reinforcementIds, entityId, MyI))
            Next

            Return sb.ToString()
        End Function


        ''' <summary>
        ''' Generates IFC geometry for a row of rebars placed along a line between two points of the section
        ''' </summary>
        ''' <param name="rb"> the Rebar Object</param>
        ''' <param name="nBARS"> the number of rebars of the row</param>
        ''' <param name="SetIndex"> the row index</param>
        ''' <param name="wallPlacementId"> the wall local placement id</param>
        ''' <param name="contextId"> the geometric representation context id</param>
        ''' <param name="startX"> x coordinate of the first rebar of the row</param>
        ''' <param name="startY"> y coordinate of the first rebar of the row</param>
        ''' <param name="endX"> x coordinate of the last rebar of the row</param>
        ''' <param name="endY"> y coordinate of the last rebar of the row</param>
        ''' <param name="wallLength">the wall length</param>
        ''' <param name="reinforcementIds">the list of the reinforcement entities ids</param>
        ''' <param name="entityId"> the entity id counter</param>
        ''' <param name="MyI"> the project information</param>
        ''' <returns>the entire IFC String for all the layer bars</returns>
        Private Shared Function CreateReinforcementLineFromCoordinates(ByRef rb As Rebar, ByRef nBARS As Integer, ByRef setIndex As Integer, ByRef wallPlacementId As Integer, ByRef contextId As Integer, ByRef startX As Double, ByRef startY As Double, ByRef endX As Double, ByRef endY As Double, ByRef wallLength As Double, ByRef reinforcementIds As List(Of Integer), ByRef entityId As Integer, ByRef MyI As ProjectInformation) As String
            ' Writes nBARS bars evenly spaced from the start point to the end point inclusive. A
            ' single bar goes at the start point, and zero or fewer bars produce no output.
            ' Coordinates are used as given, and only rb.D is scaled by cnvXf here. A radius under
            ' 0.003 is replaced by 0.006, so a zero diameter still gives a solid with nonzero
            ' radius. Each bar uses eleven entity numbers, plus whatever
            ' CreateEssentialRebarProperties advances entityId by.
            Dim sb As New StringBuilder()
            Dim cnvXf As Double = MyI.ConvDX
            If MyI.UnitSystem = unitSystem.imperial Then cnvXf = cnvXf * 0.3048

            ' Calculate radius of the rebar
            Dim rebarRadius As Double = rb.D * cnvXf / 2.0
            ' Apply minimum radius
            If rebarRadius < 0.003 Then rebarRadius = 0.006

            ' Calculate line vector and length
            Dim lenX As Double = endX - startX
            Dim lenY As Double = endY - startY
            Dim length As Double = Math.Sqrt(lenX * lenX + lenY * lenY)

            ' Normalize vector if length is not zero
            If length > 0.001 Then
                lenX = lenX / length
                lenY = lenY / length
            Else
                lenX = 1.0
                lenY = 0.0
                length = 0.1 ' Minimum length to avoid degenerate geometry
            End If

            ' Create rebars along the line
            For i As Integer = 0 To nBARS - 1
                ' Calculate position for this rebar (evenly spaced)
                Dim xPos As Double = startX
                Dim yPos As Double = startY

                If nBARS > 1 Then
                    ' In Visual Basic "/" is floating division even with Integer operands, so t
                    ' runs from 0 to 1. For example, 3 bars give t = 0, 0.5 and 1.
                    Dim t As Double = i / (nBARS - 1)
                    xPos = startX + (t * (endX - startX))
                    yPos = startY + (t * (endY - startY))
                End If

                ' Create points for top and bottom of the rebar
                sb.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({xPos.ToString("F6", CultureInfo.InvariantCulture)},{yPos.ToString("F6", CultureInfo.InvariantCulture)},0.0));")
                ' Each id is read before the counter moves, so later entities can refer back to
                ' it. Reordering these lines would break the references.
                Dim startPointId As Integer = entityId
                entityId += 1

                ' The axis runs from z 0 to wallLength, so every bar is straight and runs the full
                ' wall length.
                sb.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({xPos.ToString("F6", CultureInfo.InvariantCulture)},{yPos.ToString("F6", CultureInfo.InvariantCulture)},{wallLength.ToString("F6", CultureInfo.InvariantCulture)}));")
                Dim endPointId As Integer = entityId
                entityId += 1

                ' Create polyline axis
                sb.AppendLine($"#{entityId}= IFCPOLYLINE((#{startPointId},#{endPointId}));")
                Dim polylineId As Integer = entityId
                entityId += 1

                ' Create circular profile for sweep
                sb.AppendLine($"#{entityId}= IFCSWEPTDISKSOLID(#{polylineId},{rebarRadius.ToString("F6", CultureInfo.InvariantCulture)},$,$,$);")
                Dim sweptSolidId As Integer = entityId
                entityId += 1

                ' Create shape representation
                sb.AppendLine($"#{entityId}= IFCSHAPEREPRESENTATION(#{contextId},'Body','AdvancedSweptSolid',(#{sweptSolidId}));")
                Dim shapeRepId As Integer = entityId
                entityId += 1

                ' Create axis representation
                sb.AppendLine($"#{entityId}= IFCSHAPEREPRESENTATION(#{contextId},'Axis','Curve3D',(#{polylineId}));")
                Dim axisRepId As Integer = entityId
                entityId += 1

                ' Create product definition shape
                sb.AppendLine($"#{entityId}= IFCPRODUCTDEFINITIONSHAPE($,$,(#{shapeRepId},#{axisRepId}));")
                Dim productDefId As Integer = entityId
                entityId += 1

                ' Create local placement (identity)
                Dim barAxisPlacementId As Integer = AppendOriginAxisPlacement(sb, entityId)
                sb.AppendLine($"#{entityId}= IFCLOCALPLACEMENT(#{wallPlacementId},#{barAxisPlacementId});")
                ' The placement has no relative offset, so bar coordinates are in the wall
                ' placement's frame.
                Dim placementId As Integer = entityId
                entityId += 1

                ' Create the reinforcing bar entity
                Dim guid As String = GenerateIFCGUID()
                Dim rebarName As String = $"CoordRebar_{setIndex}_{i}_{rb.Name}_D{rb.D}"
                Dim description As String = $"{rb.Name} D{rb.D}mm coordinate-based reinforcement bar #{i + 1} of {nBARS}"

                sb.AppendLine($"#{entityId}= IFCREINFORCINGBAR('{guid}',#4,'{rebarName}','{description}',$,#{placementId},#{productDefId},$,'{rb.Standard}',{rb.D.ToString("F6", CultureInfo.InvariantCulture)},$,$,$,$);")
                Dim rebarEntityId As Integer = entityId
                entityId += 1

                ' Add all essential reinforcement properties
                sb.Append(CreateEssentialRebarProperties(rebarEntityId, rb, "Coordinate", i, wallLength, rebarRadius, entityId))

                ' Only the bar entity ids are collected; the points, solids and representations
                ' are reached through them.
                reinforcementIds.Add(rebarEntityId)
            Next

            Return sb.ToString()
        End Function

        ''' <summary>
        ''' Writes one straight user layer as evenly spaced bars from (X1,Y1) to (X2,Y2), both ends
        ''' included. Circular layers go to CreateCircularReinforcementLayer. Layer coordinates and
        ''' cover arrive in input units and are scaled here.
        ''' </summary>
        Private Shared Function CreateReinforcementLayer(ByRef layer As ReinforcementLayer, ByRef layerIndex As Integer,
                              ByRef wallPlacementId As Integer, ByRef contextId As Integer, ByRef wallLength As Double,
                              ByRef reinforcementIds As List(Of Integer), ByRef entityId As Integer,
                              ByRef MyI As ProjectInformation) As String

            Dim sb As New StringBuilder()
            Dim cnvXf As Double = MyI.ConvDX
            If MyI.UnitSystem = unitSystem.imperial Then cnvXf = cnvXf * 0.3048

            ' Calculate radius of the rebar
            Dim rebarRadius As Double = layer.R.D * cnvXf / 2.0
            ' Apply minimum radius
            If rebarRadius < 0.003 Then rebarRadius = 0.006

            ' Check if this is a circular layer
            If layer.IsCircular Then
                ' Circular layers return before the straight-layer handling, so none of the steps
                ' below apply to them.
                Return CreateCircularReinforcementLayer(layer, layerIndex, wallPlacementId, contextId, wallLength, reinforcementIds, entityId, MyI)
            End If

            ' Straight layer between two points
            Dim x1 As Double = layer.X1 * cnvXf
            Dim y1 As Double = layer.Y1 * cnvXf
            Dim x2 As Double = layer.X2 * cnvXf
            Dim y2 As Double = layer.Y2 * cnvXf

            ' Initialize offset variables with default values
            Dim offsetX As Double = 0.0
            Dim offsetY As Double = 0.0

            ' Calculate offset based on layer's concrete cover
            If Not layer.cIsToOuter Then
            Else

                ' If c is specified the c is orientated in the direction normal to the line
                ' Calculate line vector and length
                Dim lenX As Double = x2 - x1
                ' When cIsToOuter is false the points are used as given. The cover is applied as a
                ' shift normal to the line only when it is true.
                Dim lenY As Double = y2 - y1
                Dim length As Double = Math.Sqrt(lenX * lenX + lenY * lenY)

                ' Calculate normal vector for offset if length is not too small
                If length > 0.001 Then
                    ' Normalize vector
                    Dim normalX As Double = -lenY / length
                    ' (-dy, dx) is the line direction turned 90 degrees counterclockwise, so a
                    ' line drawn left to right is shifted up. For example, (0,0)-(1,0) with c 0.05
                    ' moves to y 0.05. A line shorter than 0.001 is left unshifted.
                    Dim normalY As Double = lenX / length

                    ' Apply offset to both points
                    offsetX = normalX * layer.c * cnvXf
                    offsetY = normalY * layer.c * cnvXf

                    ' Both ends move by the same vector, so the row keeps its length and
                    ' direction.
                    x1 += offsetX
                    y1 += offsetY
                    x2 += offsetX
                    y2 += offsetY
                End If

            End If

            ' Create individual rebars along the line
            For i As Integer = 0 To layer.nBars - 1
                ' Calculate position for this rebar (evenly spaced)
                Dim xPos As Double = x1
                Dim yPos As Double = y1

                If layer.nBars > 1 Then
                    Dim t As Double = i / (layer.nBars - 1)
                    xPos = x1 + (t * (x2 - x1))
                    yPos = y1 + (t * (y2 - y1))
                End If


                ' Create points for top and bottom of the rebar
                sb.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({xPos.ToString("F6", CultureInfo.InvariantCulture)},{yPos.ToString("F6", CultureInfo.InvariantCulture)},0.0));")
                Dim startPointId As Integer = entityId
                entityId += 1

                sb.AppendLine($"#{entityId}= IFCCARTESIANPOINT(({xPos.ToString("F6", CultureInfo.InvariantCulture)},{yPos.ToString("F6", CultureInfo.InvariantCulture)},{wallLength.ToString("F6", CultureInfo.InvariantCulture)}));")
                Dim endPointId As Integer = entityId
                entityId += 1

                ' Create polyline axis
                sb.AppendLine($"#{entityId}= IFCPOLYLINE((#{startPointId},#{endPointId}));")
                Dim polylineId As Integer = entityId
                entityId += 1

                ' Create circular profile for sweep
                sb.AppendLine($"#{entityId}= IFCSWEPTDISKSOLID(#{polylineId},{rebarRadius.ToString("F6", CultureInfo.InvariantCulture)},$,$,$);")
                Dim sweptSolidId As Integer = entityId
                entityId += 1

                ' Create shape representation
                sb.AppendLine($"#{entityId}= IFCSHAPEREPRESENTATION(#{contextId},'Body','AdvancedSweptSolid',(#{sweptSolidId}));")
                Dim shapeRepId As Integer = entityId
                entityId += 1

                ' Create axis representation
                sb.AppendLine($"#{entityId}= IFCSHAPEREPRESENTATION(#{contextId},'Axis','Curve3D',(#{polylineId}));")
                Dim axisRepId As Integer = entityId
                entityId += 1

                ' Create product definition shape
                sb.AppendLine($"#{entityId}= IFCPRODUCTDEFINITIONSHAPE($,$,(#{shapeRepId},#{axisRepId}));")
                Dim productDefId As Integer = entityId
                entityId += 1

                ' Create local placement (identity)
                Dim barAxisPlacementId As Integer = AppendOriginAxisPlacement(sb, entityId)
                sb.AppendLine($"#{entityId}= IFCLOCALPLACEMENT(#{wallPlacementId},#{barAxisPlacementId});")
                Dim placementId As Integer = entityId
                entityId += 1

                ' Create the reinforcing bar entity
                Dim guid As String = GenerateIFCGUID()
                ' Names carry the layer index and the bar index, so bars from different layers
                ' stay distinct.
                Dim rebarName As String = $"LayerRebar_{layerIndex}_{i}_{layer.R.Name}_D{layer.R.D}"
                Dim description As String = $"{layer.R.Name} D{layer.R.D}mm layer reinforcement bar #{i + 1} of {layer.nBars}"

                sb.AppendLine($"#{entityId}= IFCREINFORCINGBAR('{guid}',#4,'{rebarName}','{description}',$,#{placementId},#{productDefId},$,'{layer.R.Standard}',{layer.R.D.ToString("F6", CultureInfo.InvariantCulture)},$,$,$,$);")
                Dim rebarEntityId As Integer = entityId
                entityId += 1

                ' Add essential properties for this individual rebar
                sb.Append(CreateLayerRebarProperties(rebarEntityId, layer, i, wallLength, rebarRadius, entityId))

                reinforcementIds.Add(rebarEntityId)
            Next

            Return sb.ToString()

        End Function


    End Class


End Module
End Namespace
