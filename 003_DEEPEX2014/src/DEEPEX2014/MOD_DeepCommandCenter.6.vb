' Builds and places support elements and tunnel instances in a design section, and applies spoken
' slope and water-level commands to its stages. The pile and slab adders take a start point
' x(0),y(0) and an end point x(1),y(1), fill a new SupportElement, set its stage data and append
' it to the caller's list. The pile adder chooses how the start attaches from the tag type of the
' first connected item. Tunnel instances are cloned from a template, regenerated from a matching
' tunnel section and activated from the current stage. The voice handlers decode side and depth
' flags from a command result and hand a number to SetLeftSlope, SetRightSlope or SetWaterLevel,
' which rewrite a stage's ground surface or the section's water levels in place.
Imports System.Math
Imports DEEPEX2014.MOD_Supports
Imports DEEPEX2014.MODprojectInfo
Imports r2d2
Imports DEEPEX2014.AnchorElementNS


Namespace DEEPEX2014
Partial Module MOD_DeepCommandCenter

    Partial Class DeepCommandCenters

        ''' <summary>
        ''' Creates at most one pile element (Type 4) and appends it to MySP. Nothing is added when
        ''' the tag list is empty, when the first tag's type is not -1, 99, 110 or 112, or when the
        ''' connected item is missing or of the wrong type. Only ItemTagConnectList(0) is read, and
        ''' only x(0), y(0), y(1) and, unless the pile is made vertical, x(1) feed the geometry.
        ''' </summary>
        Public Sub AddSupportElementPile(ByRef P3 As Project3D_Deep, ByRef MySP As List(Of SupportElement), ByRef x() As Double, ByRef y() As Double, ByRef MyN As Integer,
                                         ByRef DS As DesignSection, ByRef ItemTagConnectList As List(Of String), ByVal OptAskMakeVertical As Boolean)
            If ItemTagConnectList.Count = 0 Then Exit Sub
            ' The tag type decides the start. For -1 the start is the free clicked point, 99 takes
            ' a support's elevation, 110 keeps the clicked point but records the tag, and 112
            ' starts from a slab element of Type 2.
            Select Case DS.TagManager.ItemTypeFromTag(ItemTagConnectList(0))
                Case -1
                    'ok so no connection is made as the support element is placed at a location which isn't at a design section wall or propped support element.
                    Dim SE As New SupportElement
                    Dim Loff As Double = 0.0
                    ' With no connection the start tag stays empty and LOff1 is 0, so the start
                    ' point is exactly the clicked point.
                    SE.ConnectionTypeStart = -1
                    SE.ConnectStartItemTag = ""
                    SE.Type = 4
                    SE.StartNode.X = x(0)
                    SE.StartNode.Z = y(0)
                    SE.LOff1 = 0.0
                    SE.EndNode.Z = y(1)

                    ' Answering Yes sets the end X to the start X, so only y(1) sets the length
                    ' and the angle is fixed at 90. Otherwise the angle comes from FindAnglefromX
                    ' on the end-then-start points, converted to degrees and shifted by 180.
                    If OptAskMakeVertical Then
                        Dim s As String = "Would you like to make the pile element vertical?"
                        If (MsgBox(s, MsgBoxStyle.YesNo, MyProgName & ":  Option") = MsgBoxResult.Yes) Then
                            SE.EndNode.X = x(0)
                            SE.Angle = 90.0
                        Else
                            SE.EndNode.X = x(1)
                            SE.Angle = Mod_Math.FindAnglefromX(SE.x2, SE.z2, SE.x1, SE.z1) * 180 / PI - 180
                        End If
                    Else
                        SE.EndNode.X = x(1)
                        SE.Angle = Mod_Math.FindAnglefromX(SE.x2, SE.z2, SE.x1, SE.z1) * 180 / PI - 180
                    End If

                    ' S starts at 8 and is replaced by 2 further down when UnitSystem is above 1,
                    ' before SetSupport runs.
                    SE.S = 8
                    SE.MyPile = New FootingPile

                    ' The name uses the list count before this element is added, so with three
                    ' elements already in MySP the pile is named P4. The count includes every kind
                    ' of support element in the list.
                    Dim indx As Integer = MySP.Count
                    SE.MyPile.MyPile.MyPile.Name = "P" & (indx + 1)
                    SE.MyPile.MyPile.MyPile.Type = 1
                    SE.MyPile.MyPile.MyPile.isHelical = False
                    SE.MyPile.MyPile.MyPile.Angle = SE.Angle
                    SE.MyPile.MyPile.MyPile.X = SE.x1
                    SE.MyPile.MyPile.MyPile.Z = SE.z1
                    SE.MyPile.MyPile.MyPile.Angle = SE.Angle


                    SE.Type = 4
                    SE.LOff1 = 0.0

                    ' Ltot is the straight start-to-end length; start (0,0) and end (3,-4) give 5,
                    ' and a vertical pile gives just the height difference between y(0) and y(1).
                    Dim Ltot As Double = Sqrt((SE.x2 - SE.x1) ^ 2 + (SE.z2 - SE.z1) ^ 2)
                    Dim Linit As New Lsection(Ltot, 0)  'make it sloped so that it gets drawn as a line between start and end, not just an angled rectangle thing
                    ' The default free length is 2.0, or 0.5 when UnitSystem is above 1; the same
                    ' unit test later switches S from 8 to 2.
                    SE.MyPile.MyPile.MyPile.Lfree = 2.0#
                    If DS.ProjectInfo.UnitSystem > 1 Then
                        SE.MyPile.MyPile.MyPile.Lfree = 0.5
                    End If
                    ' Lfix is what remains of Ltot after the free length read back through
                    ' SE.MyPile.MyPile. If that returns the value just set, a pile 10 long gets 2
                    ' free and 8 fixed, and a pile shorter than the free length gets a negative
                    ' Lfix.
                    SE.MyPile.MyPile.MyPile.Lfix = Ltot - SE.MyPile.MyPile.Lfree

                    ' The element's own lengths are copied only after Lfix is computed, so both
                    ' levels hold the same split.
                    SE.Lfree = SE.MyPile.MyPile.Lfree
                    SE.Lfix = SE.MyPile.MyPile.Lfix

                    SE.MyPile.MyPile.MyPile.Li.Add(Linit)  'to set default lengths
                    ' ResetDetailedSection is called after Linit is added, so the pile already
                    ' holds its one default section covering Ltot when it is reset against P3.
                    SE.MyPile.ResetDetailedSection(P3)
                    ' SetStages receives the section's stage count before SetActive receives the
                    ' current stage MyN with that same count; keep this order when adding steps.
                    SE.SetStages(DS.GetNumberOfStages)
                    SE.SetActive(MyN, DS.GetNumberOfStages, True)

                    If DS.ProjectInfo.UnitSystem > 1 Then
                        SE.S = 2.0#
                    End If
                    ' SetSupport is called only after S, lengths and stages are final, and the
                    ' element is appended after it.
                    SE.SetSupport()
                    MySP.Add(SE)

                Case 99
                    'ok so in this case the support element is being inserted above or below a specific support element 
                    Dim TempSup As Support = DS.TagManager.ReturnSupportFromTag(DS, ItemTagConnectList(0))
                    ' A missing support, or one whose Type is neither 1 nor 3, ends the call with
                    ' nothing added.
                    If Not TempSup Is Nothing Then
                        If TempSup.Type = 3 Or TempSup.Type = 1 Then 'else do not add a support element that is not connected to 
                            Dim SE As New SupportElement
                            ' This branch draws a fresh support-element tag from the tag manager
                            ' for the new pile.
                            SE.Tag = DS.TagManager.ReturnSetNextSupportElementTag()
                            Dim LoffX As Double = Abs(TempSup.X - x(0))
                            SE.ConnectionTypeStart = 99
                            SE.ConnectStartItemTag = ItemTagConnectList(0)
                            SE.Type = 4
                            SE.StartNode.X = x(0)
                            ' The start keeps the clicked X but takes the support's Z, so the pile
                            ' begins at the support's level rather than at y(0).
                            SE.StartNode.Z = TempSup.Z
                            SE.LOff1 = Abs(TempSup.X - x(0))
                            SE.EndNode.Z = y(1)

                            If OptAskMakeVertical Then
                                Dim s As String = "Would you like to make the pile element vertical?"
                                If (MsgBox(s, MsgBoxStyle.YesNo, MyProgName & ":  Option") = MsgBoxResult.Yes) Then
                                    SE.EndNode.X = x(0)
                                    SE.Angle = 90.0
                                Else
                                    SE.EndNode.X = x(1)
                                    SE.Angle = Mod_Math.FindAnglefromX(SE.x2, SE.z2, SE.x1, SE.z1) * 180 / PI - 180
                                End If
                            Else
                                SE.EndNode.X = x(1)
                                SE.Angle = Mod_Math.FindAnglefromX(SE.x2, SE.z2, SE.x1, SE.z1) * 180 / PI - 180
                            End If

                            SE.S = 8
                            SE.MyPile = New FootingPile

                            Dim indx As Integer = MySP.Count
                            SE.MyPile.MyPile.MyPile.Name = "P" & (indx + 1)
                            SE.MyPile.MyPile.MyPile.Type = 1
                            SE.MyPile.MyPile.MyPile.isHelical = False
                            SE.MyPile.MyPile.MyPile.Angle = SE.Angle
                            SE.MyPile.MyPile.MyPile.X = SE.x1
                            SE.MyPile.MyPile.MyPile.Z = SE.z1
                            SE.MyPile.MyPile.MyPile.Angle = SE.Angle


                            SE.Type = 4
                            ' LOff1 is recomputed as a distance along the inclined support: the
                            ' horizontal gap divided by the cosine of the support's angle. A gap
                            ' of 3 with a cosine of 0.5 gives 6. This replaces the plain
                            ' horizontal gap stored above.
                            SE.LOff1 = Abs((SE.x1 - TempSup.X) / Cos(RAD(TempSup.Angle)))

                            Dim Ltot As Double = Sqrt((SE.x2 - SE.x1) ^ 2 + (SE.z2 - SE.z1) ^ 2)
                            Dim Linit As New Lsection(Ltot, 0)  'make it sloped so that it gets drawn as a line between start and end, not just an angled rectangle thing
                            SE.MyPile.MyPile.MyPile.Lfree = 2.0#
                            If DS.ProjectInfo.UnitSystem > 1 Then
                                SE.MyPile.MyPile.MyPile.Lfree = 0.5
                            End If
                            SE.MyPile.MyPile.MyPile.Lfix = Ltot - SE.MyPile.MyPile.Lfree

                            SE.Lfree = SE.MyPile.MyPile.Lfree
                            SE.Lfix = SE.MyPile.MyPile.Lfix

                            SE.MyPile.MyPile.MyPile.Li.Add(Linit)  'to set default lengths
                            SE.MyPile.ResetDetailedSection(P3)
                            SE.SetStages(DS.GetNumberOfStages)
                            SE.SetActive(MyN, DS.GetNumberOfStages, True)

                            If DS.ProjectInfo.UnitSystem > 1 Then
                                SE.S = 2.0#
                            End If
                            SE.SetSupport()
                            MySP.Add(SE)
                        Else
                            'alternatively the function can be made to start a capped pile here instead of doing nothing here
                            Exit Sub
                        End If
                    Else
                        'alternatively the function can be made to start a capped pile here instead of doing nothing here
                        Exit Sub
                    End If
                Case 110
                    Dim SE As New SupportElement
                    Dim Loff As Double = 0.0
                    ' Like the free case, this keeps the clicked start point and a zero LOff1, but
                    ' records type 110 and the connected tag.
                    SE.ConnectionTypeStart = 110
                    SE.ConnectStartItemTag = ItemTagConnectList(0)
                    SE.Type = 4
                    SE.StartNode.X = x(0)
                    SE.StartNode.Z = y(0)
                    SE.LOff1 = 0.0
                    SE.EndNode.Z = y(1)

                    If OptAskMakeVertical Then
                        Dim s As String = "Would you like to make the pile element vertical?"
                        If (MsgBox(s, MsgBoxStyle.YesNo, MyProgName & ":  Option") = MsgBoxResult.Yes) Then
                            SE.EndNode.X = x(0)
                            SE.Angle = 90.0
                        Else
                            SE.EndNode.X = x(1)
                            SE.Angle = Mod_Math.FindAnglefromX(SE.x2, SE.z2, SE.x1, SE.z1) * 180 / PI - 180
                        End If
                    Else
                        SE.EndNode.X = x(1)
                        SE.Angle = Mod_Math.FindAnglefromX(SE.x2, SE.z2, SE.x1, SE.z1) * 180 / PI - 180
                    End If

                    SE.S = 8
                    SE.MyPile = New FootingPile

                    Dim indx As Integer = MySP.Count
                    SE.MyPile.MyPile.MyPile.Name = "P" & (indx + 1)
                    SE.MyPile.MyPile.MyPile.Type = 1
                    SE.MyPile.MyPile.MyPile.isHelical = False
                    SE.MyPile.MyPile.MyPile.Angle = SE.Angle
                    SE.MyPile.MyPile.MyPile.X = SE.x1
                    SE.MyPile.MyPile.MyPile.Z = SE.z1
                    SE.MyPile.MyPile.MyPile.Angle = SE.Angle


                    SE.Type = 4
                    SE.LOff1 = 0.0

                    Dim Ltot As Double = Sqrt((SE.x2 - SE.x1) ^ 2 + (SE.z2 - SE.z1) ^ 2)
                    Dim Linit As New Lsection(Ltot, 0)  'make it sloped so that it gets drawn as a line between start and end, not just an angled rectangle thing
                    SE.MyPile.MyPile.MyPile.Lfree = 2.0#
                    If DS.ProjectInfo.UnitSystem > 1 Then
                        SE.MyPile.MyPile.MyPile.Lfree = 0.5
                    End If
                    SE.MyPile.MyPile.MyPile.Lfix = Ltot - SE.MyPile.MyPile.Lfree

                    SE.Lfree = SE.MyPile.MyPile.Lfree
                    SE.Lfix = SE.MyPile.MyPile.Lfix

                    SE.MyPile.MyPile.MyPile.Li.Add(Linit)  'to set default lengths
                    SE.MyPile.ResetDetailedSection(P3)
                    SE.SetStages(DS.GetNumberOfStages)
                    SE.SetActive(MyN, DS.GetNumberOfStages, True)

                    If DS.ProjectInfo.UnitSystem > 1 Then
                        SE.S = 2.0#
                    End If
                    SE.SetSupport()
                    MySP.Add(SE)

                Case 112
                    'ok so in this case the pile element starts at a slab support element
                    Dim TempSE As SupportElement = DS.TagManager.ReturnSupportElementFromTag(DS, ItemTagConnectList(0))
                    If TempSE Is Nothing Then Exit Sub
                    ' Only a Type 2 element can carry the pile; any other type ends the call with
                    ' nothing added.
                    If TempSE.Type = 2 Then
                        Dim SE As New SupportElement
                        SE.Tag = DS.TagManager.ReturnSetNextSupportElementTag()
                        ' Loff is the straight distance from the slab's start point to the clicked
                        ' point. A slab starting at (0,0) clicked at (3,4) gives 5. Unlike case
                        ' 99, the start Z stays y(0).
                        Dim Loff As Double = Sqrt((TempSE.x1 - x(0)) ^ 2 + (TempSE.z1 - y(0)) ^ 2)
                        SE.ConnectionTypeStart = 112
                        SE.ConnectStartItemTag = ItemTagConnectList(0)
                        SE.Type = 4
                        SE.StartNode.X = x(0)
                        SE.StartNode.Z = y(0)
                        SE.LOff1 = Loff
                        SE.EndNode.Z = y(1)

                        If OptAskMakeVertical Then
                            Dim s As String = "Would you like to make the pile element vertical?"
                            If (MsgBox(s, MsgBoxStyle.YesNo, MyProgName & ":  Option") = MsgBoxResult.Yes) Then
                                SE.EndNode.X = x(0)
                                SE.Angle = 90.0
                            Else
                                SE.EndNode.X = x(1)
                                SE.Angle = Mod_Math.FindAnglefromX(SE.x2, SE.z2, SE.x1, SE.z1) * 180 / PI - 180
                            End If
                        Else
                            SE.EndNode.X = x(1)
                            SE.Angle = Mod_Math.FindAnglefromX(SE.x2, SE.z2, SE.x1, SE.z1) * 180 / PI - 180
                        End If

                        SE.S = 8
                        SE.MyPile = New FootingPile

                        Dim indx As Integer = MySP.Count
                        SE.MyPile.MyPile.MyPile.Name = "P" & (indx + 1)
                        SE.MyPile.MyPile.MyPile.Type = 1
                        SE.MyPile.MyPile.MyPile.isHelical = False
                        SE.MyPile.MyPile.MyPile.Angle = SE.Angle
                        SE.MyPile.MyPile.MyPile.X = SE.x1
                        SE.MyPile.MyPile.MyPile.Z = SE.z1
                        SE.MyPile.MyPile.MyPile.Angle = SE.Angle


                        ' LOff1 is not reset in this branch, so the distance from the slab start
                        ' is kept.
                        SE.Type = 4

                        Dim Ltot As Double = Sqrt((SE.x2 - SE.x1) ^ 2 + (SE.z2 - SE.z1) ^ 2)
                        Dim Linit As New Lsection(Ltot, 0)  'make it sloped so that it gets drawn as a line between start and end, not just an angled rectangle thing
                        SE.MyPile.MyPile.MyPile.Lfree = 2.0#
                        If DS.ProjectInfo.UnitSystem > 1 Then
                            SE.MyPile.MyPile.MyPile.Lfree = 0.5
                        End If
                        SE.MyPile.MyPile.MyPile.Lfix = Ltot - SE.MyPile.MyPile.Lfree

                        SE.Lfree = SE.MyPile.MyPile.Lfree
                        SE.Lfix = SE.MyPile.MyPile.Lfix

                        SE.MyPile.MyPile.MyPile.Li.Add(Linit)  'to set default lengths
                        SE.MyPile.ResetDetailedSection(P3)
                        SE.SetStages(DS.GetNumberOfStages)
                        SE.SetActive(MyN, DS.GetNumberOfStages, True)

                        If DS.ProjectInfo.UnitSystem > 1 Then
                            SE.S = 2.0#
                        End If
                        SE.SetSupport()
                        MySP.Add(SE)
                    Else
                        Exit Sub
                    End If

            End Select


        End Sub

        ''' <summary>
        ''' Appends copies of SE at offsets Loff1, Loff1+s, Loff1+2s and so on, while the offset
        ''' stays below Lmax minus a quarter of SE.S. SE itself is not added. With Loff1 1, s 2,
        ''' Lmax 7 and S 8 the limit is 5, so copies land at 1 and 3. The step s must be positive
        ''' for the loop to end.
        ''' </summary>
        Public Sub ReplicateSupportElementAtRegularSpacings(ByRef SE As SupportElement, ByRef MySP As List(Of SupportElement), ByRef s As Double, ByRef Loff1 As Double, ByRef Lmax As Double, ByRef DS As DesignSection)
            Dim off1 As Double = Loff1
            ' The end offset starts from SE's own LOff2 and moves by the same step, so every copy
            ' keeps a gap of SE.LOff2 minus Loff1 between its two offsets.
            Dim off2 As Double = SE.LOff2
            Dim se2 As SupportElement
            While off1 < Lmax - 0.5 * SE.S / 2
                se2 = New SupportElement
                SE.CopyTo(se2, False) 'to not copy the datetime or id
                ' Each copy gets its own tag from the tag manager rather than sharing SE's.
                se2.Tag = DS.TagManager.ReturnSetNextSupportElementTag()
                se2.LOff1 = off1
                se2.LOff2 = off2
                ' Coordinates are checked only after both offsets are set, so they reflect this
                ' copy's position.
                se2.CheckCoordinates(DS, Nothing)
                off1 += s
                off2 += s
                MySP.Add(se2)
            End While

        End Sub

        ''' <summary>
        ''' Adds exactly one slab element (Type 2) with no start connection; ItemTagConnectList and
        ''' P3 are not read. Unlike the pile adder, it never offers a vertical end and always takes
        ''' x(1) as the end X.
        ''' </summary>
        Public Sub AddSupportElementSlab(ByRef P3 As Project3D_Deep, ByRef MySP As List(Of SupportElement), ByRef x() As Double, ByRef y() As Double, ByRef MyN As Integer,
                                         ByRef DS As DesignSection, ByRef ItemTagConnectList As List(Of String), ByVal OptAskMakeHorizontal As Boolean)


            Dim SE As New SupportElement
            Dim Loff As Double = 0.0
            SE.ConnectionTypeStart = -1
            SE.ConnectStartItemTag = ""
            SE.Type = 2
            SE.StartNode.X = x(0)
            SE.StartNode.Z = y(0)
            SE.LOff1 = 0.0
            SE.EndNode.Z = y(1)

            ' A Yes sets the end Z to y(0), putting both ends at the same height. The angle is
            ' computed after this, so it reflects the choice.
            If OptAskMakeHorizontal Then
                Dim s As String = "Would you like to make the slab element horizontal?"
                If (MsgBox(s, MsgBoxStyle.YesNo, MyProgName & ":  Option") = MsgBoxResult.Yes) Then
                    SE.EndNode.Z = y(0)
                End If
            End If
            SE.EndNode.X = x(1)
            SE.Angle = Mod_Math.FindAnglefromX(SE.x2, SE.z2, SE.x1, SE.z1) * 180 / PI - 180

            SE.S = 8
            SE.LOff1 = 0.0

            Dim Ltot As Double = Sqrt((SE.x2 - SE.x1) ^ 2 + (SE.z2 - SE.z1) ^ 2)
            ' The whole length is free, rounded to 5 decimals, and nothing is fixed. Ends (0,0)
            ' and (3,4) give Lfree 5 and Lfix 0.
            SE.Lfree = Math.Round(Ltot, 5)
            SE.Lfix = 0.0

            SE.SetStages(DS.GetNumberOfStages)
            SE.SetActive(MyN, DS.GetNumberOfStages, True)

            ' As for piles, S drops from 8 to 2 when UnitSystem is above 1, before SetSupport.
            If DS.ProjectInfo.UnitSystem > 1 Then
                SE.S = 2.0#
            End If
            SE.SetSupport()
            MySP.Add(SE)

        End Sub


        ''' <summary>
        ''' This function adds a tunnel instance with the next available tag and no group tag
        ''' </summary>
        Public Sub AddTunnelInstance(ByRef DS As DesignSection, ByRef MyN As Integer, ByRef tInit As TunnelInstance, ByRef tsec As List(Of TunnelSection), ByRef Linings As List(Of LiningSection))
            ' The tag number is one more than the current instance count, so with two instances
            ' the new one is TUN_3. The unused label s is built the same way.
            Dim s As String = "Tunnel " & DS.TunnelInstances.Count + 1
            Dim iCount As Integer = DS.TunnelInstances.Count + 1
            Dim ti As New TunnelInstance
            ' tInit is the template; the New instance above is replaced by the result of
            ' Clone(False), and only that clone is tagged, regenerated and added.
            ti = tInit.Clone(False)
            ti.Tag = "TUN_" & iCount
            Call RegenerateAndSetTunnelInstance(ti, MyN, tsec, Linings, DS.GetNumberOfStages, DS.ProjectInfo)
            DS.TunnelInstances.Add(ti)
        End Sub


        ''' <summary>
        ''' This function regenerates the regions of the specified tunnel instance from its tunnel section and activates it from the specified stage
        ''' </summary>
        Public Sub RegenerateAndSetTunnelInstance(ByRef t As TunnelInstance, ByRef MyN As Integer, ByRef tsec As List(Of TunnelSection), ByRef Linings As List(Of LiningSection), ByRef nST As Integer, ByRef MyI As ProjectInformation)

            ' With no tunnel sections, a default one is created, added to the caller's tsec list
            ' and used at index 0. Otherwise the section is looked up by the instance's
            ' SectionTag, and a tag that is not found (index below 0) falls back to the first
            ' section.
            Dim index As Integer = 0
            If tsec.Count = 0 Then
                Dim ts As New TunnelSection(True)
                ts.SetDefault(MyI)
                tsec.Add(ts)

            Else
                index = TunnelSection.ReturnIndexBasedOnTag(t.SectionTag, tsec)
                If index < 0 Then index = 0
            End If
            ' SectionTag is rewritten to the chosen section's tag, so a fallback or a new default
            ' section is recorded on the instance before regions are generated from it.
            t.SectionTag = tsec(index).Tag
            t.GenerateRegions(tsec(index), MyI, Linings)
            ' Deactivation is given stages 0 to MyN-1 and activation MyN to nST; with MyN 3 that
            ' is 0 to 2, then 3 onward. With MyN 0 the deactivation range is 0 to -1.
            t.DeActivateFromStage(0, MyN - 1)
            t.ActivateFromStage(MyN, nST)

        End Sub


        'Change slope angle of selected wall
        Public Sub HandleSetSlope(ByRef MyVC As MOD_DeepSpeech.MyVoiceCommandActionResult, ByRef DS() As DesignSection, ByRef DSindex As Integer, ByRef MyN As Integer, Optional LaunchForm As Boolean = True)
            'set left and right walls slope - builds from this point in the future 

            'DEMO:  Set Left (Right) Wall Slope to XX degrees (radians) (to XX.X m)
            If Not MyVC.HasUpDown Then Exit Sub
            ' Together with the up/down check above, a side word and a valid number are required;
            ' otherwise the call returns with nothing changed.
            If Not MyVC.HasSide Then Exit Sub
            If Not MyVC.HasValidNumber Then Exit Sub

            ' IsDepthB is set only by the DepthVal action and decides the sign of the number
            ' below.
            Dim IsDepthB As Boolean = False
            If MyVC.MyReasonActs.Contains(MyVoiceCommandActionResult.CommandActions.DepthVal) Then
                IsDepthB = True
            End If

            ' IsUpDown starts at 0, so with no side word the center branch runs. When several side
            ' words are present the later checks win: Center over Left over Right.
            Dim IsUpDown As Integer
            If MyVC.MyReasonActs.Contains(MyVoiceCommandActionResult.CommandActions.RightVal) Then
                IsUpDown = 1
            End If
            If MyVC.MyReasonActs.Contains(MyVoiceCommandActionResult.CommandActions.LeftVal) Then
                IsUpDown = -1
            End If
            If MyVC.MyReasonActs.Contains(MyVoiceCommandActionResult.CommandActions.CenterVal) Then
                IsUpDown = 0
            End If


            Dim H As Double = MyVC.ReturnFirstValidNumber

            ' Unless DepthVal was heard, the number is negated, so a spoken 5 becomes -5 degrees.
            ' The slope setters get isRad False and convert it to radians themselves.
            If Not IsDepthB Then
                H = -H
            End If

            Select Case IsUpDown
                Case Is = -1    'left wall slope should be set
                    ' For the left side, the elevation kept is that of the last left-surface
                    ' point, which SetLeftSlope places at the wall. The surface rewritten is wall
                    ' 0's stage MyN.
                    Dim N As Double = DS(DSindex).Staging(0).S(MyN).SurfaceL(DS(DSindex).Staging(0).S(MyN).SurfaceL.GetUpperBound(0)).Y
                    Call SetLeftSlope(DS(DSindex).Staging(0).S(MyN), H, False, DS(DSindex), 0, N)
                Case Is = 0
                    ' The center case slopes the right surface of wall 0's stage from its first
                    ' point's elevation. It then matches the center points of stage MyN between
                    ' wall 0 and wall 1.
                    Dim N As Double = DS(DSindex).Staging(0).S(MyN).SurfaceR(0).Y
                    Call SetRightSlope(DS(DSindex).Staging(0).S(MyN), H, False, DS(DSindex), 0, N)
                    Call MatchCenterPointsForTwoWalls(DS(DSindex).Staging(0).S(MyN), DS(DSindex).Staging(1).S(MyN))
                Case Is = 1
                    ' With a right wall, the right surface of wall 1's stage is sloped using Windx
                    ' 1; otherwise the right surface of wall 0's stage is sloped.
                    If DS(DSindex).UseRightWall Then
                        Dim N As Double = DS(DSindex).Staging(1).S(MyN).SurfaceR(0).Y
                        Call SetRightSlope(DS(DSindex).Staging(1).S(MyN), H, False, DS(DSindex), 1, N)
                    Else
                        Dim N As Double = DS(DSindex).Staging(0).S(MyN).SurfaceR(0).Y
                        Call SetRightSlope(DS(DSindex).Staging(0).S(MyN), H, False, DS(DSindex), 0, N)
                    End If

            End Select

        End Sub
        ''' <summary>
        ''' Replaces the left ground surface with two points. The wall point sits at the Windx
        ''' wall's X and elevation EL1. The outer point keeps the old first X and is raised by
        ''' tan(angle) times their horizontal distance. With the old first X at -10, the wall at 0,
        ''' EL1 0 and 5 degrees, the outer point sits at about 0.87; a negative angle lowers it.
        ''' </summary>
        Public Sub SetLeftSlope(ByRef ST As Stage, ByRef VALang As Double, ByRef isRad As Boolean, ByRef DS As DesignSection, ByRef Windx As Integer, ByRef EL1 As Double)
            Dim x0, y0, x2, y2 As Double 'x2, y2 are the outer points that shouldn't change
            Dim ang As Double = VALang
            If Not isRad Then
                ang *= PI / 180
            End If

            x0 = ST.SurfaceL(0).X
            y0 = ST.SurfaceL(0).Y


            x2 = ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).X
            y2 = ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y

            ' ReDim without Preserve creates a new two-element array, so x0 read above is written
            ' back. Any points between the ends are discarded.
            ReDim ST.SurfaceL(1)
            ST.SurfaceL(0).X = x0
            ST.SurfaceL(1).Y = EL1
            ST.SurfaceL(1).X = DS.MyWall(Windx).X
            Dim L As Double = Abs(ST.SurfaceL(1).X - ST.SurfaceL(0).X)
            ST.SurfaceL(0).Y = EL1 + Tan(ang) * L
        End Sub
        ''' <summary>
        ''' Rebuilds the right ground surface as two points: the first keeps its old X at elevation
        ''' EL1, and the second takes the X chosen below.
        ''' </summary>
        Public Sub SetRightSlope(ByRef ST As Stage, ByRef VALang As Double, ByRef isRad As Boolean, ByRef DS As DesignSection, ByRef Windx As Integer, ByRef EL1 As Double)
            Dim x0, y0, x2, y2 As Double 'x2, y2 are the outer points that shouldn't change
            Dim ang As Double = VALang
            If Not isRad Then
                ang *= PI / 180
            End If

            x0 = ST.SurfaceR(0).X
            y0 = ST.SurfaceR(0).Y

            x2 = ST.SurfaceR(ST.SurfaceR.GetUpperBound(0)).X
            y2 = ST.SurfaceR(ST.SurfaceR.GetUpperBound(0)).Y
            ' ReDim Preserve keeps the first two existing points and drops the rest, which is why
            ' x2 is read from the old last point before this line.
            ReDim Preserve ST.SurfaceR(1)
            ST.SurfaceR(0).Y = EL1
            ST.SurfaceR(0).X = x0

            ' Without a right wall, point 1 takes the old outer X, x2. With one, Windx
            ' 1 runs to the model's right edge and Windx 0 stops at the right wall.
            If DS.UseRightWall Then
                If Windx = 1 Then
                    ST.SurfaceR(1).X = DS.ProjectInfo.Right
                Else
                    ST.SurfaceR(1).X = DS.Staging(1).MyWall.X
                End If
            Else
                ST.SurfaceR(1).X = x2
            End If
            Dim L As Double = Abs((ST.SurfaceR(1).X - ST.SurfaceR(0).X))
            ' The far point follows the same rule, measured over the run to its final X.
            ' EL1 0, a run of 15 and 5 degrees give about 1.31.
            ST.SurfaceR(1).Y = EL1 + Tan(ang) * L
        End Sub

        ''' <summary>
        ''' HandleSetWaterLevel sets the left or right water level such that the specified depth lower the top of the wall
        ''' or the elevation is at the specified value
        ''' </summary>
        Public Sub HandleSetWaterLevel(ByRef MyVC As MOD_DeepSpeech.MyVoiceCommandActionResult, ByRef DS As DesignSection, ByRef MyN As Integer, Optional LaunchForm As Boolean = True)

            'DEMO: Set Water Level on Left (Right) with No (Zero) Wall Surcharge (# head) (to -# Elev.)
            If Not MyVC.HasValidNumber Then Exit Sub
            ' A side word is required only when FoundationElevation is absent.
            If Not MyVC.MyReasonActs.Contains(MyVoiceCommandActionResult.CommandActions.FoundationElevation) Then
                If Not MyVC.HasSide Then Exit Sub
            End If
            Dim isDepthB As Boolean = True
            ' IsSide defaults to -1 (left). Left, Center and Right are tested in that order, so
            ' the later match wins, and FoundationElevation overrides them all with 2 and forces
            ' stage 0 instead of MyN.
            Dim IsSide As Integer = -1
            Dim MyN1 As Integer = MyN

            If MyVC.MyReasonActs.Contains(MyVoiceCommandActionResult.CommandActions.LeftVal) Then 'set left side
                IsSide = -1
            End If
            If MyVC.MyReasonActs.Contains(MyVoiceCommandActionResult.CommandActions.CenterVal) Then 'set center
                IsSide = 0
            End If

            If MyVC.MyReasonActs.Contains(MyVoiceCommandActionResult.CommandActions.RightVal) Then  'set right side
                IsSide = 1
            End If

            If MyVC.MyReasonActs.Contains(MyVoiceCommandActionResult.CommandActions.FoundationElevation) Then  'set both sides
                IsSide = 2
                MyN1 = 0
            End If

            ' isDepthB starts True, so the number is a depth below the wall top unless BelowVal
            ' was heard, in which case it is used directly as an elevation.
            If MyVC.MyReasonActs.Contains(MyVoiceCommandActionResult.CommandActions.BelowVal) Then
                isDepthB = False
            End If

            Dim t As Double = MyVC.ReturnFirstValidNumber
            ' t is passed ByRef, so SetWaterLevel overwrites it with the converted elevation.
            Call SetWaterLevel(DS, IsSide, MyN1, t, isDepthB)

        End Sub


        ''' <summary>
        ''' Writes one elevation into DS.Water for stage MyN. When IsDepthB is set, val is first
        ''' turned into an elevation by subtracting it from a wall top, and the converted value is
        ''' written back into the caller's variable. With a wall top of 10 and a depth of 3, 7 is
        ''' stored. IsSide values other than -1, 0, 1 and 2 change nothing.
        ''' </summary>
        Public Sub SetWaterLevel(ByRef DS As DesignSection, ByRef IsSide As Integer, ByRef MyN As Integer, ByRef val As Double, ByRef IsDepthB As Boolean)


            Select Case IsSide
                Case Is = -1
                    If IsDepthB Then
                        val = DS.Staging(0).MyWall.Top - val
                    End If
                    DS.Water(0, MyN).Z = val
                Case Is = 0
                    ' The center case uses wall 0's top. It sets Zexc on wall 0 and, when a right
                    ' wall is used, Z on wall 1.
                    If IsDepthB Then
                        val = DS.Staging(0).MyWall.Top - val
                    End If
                    DS.Water(0, MyN).Zexc = val
                    If DS.UseRightWall Then
                        DS.Water(1, MyN).Z = val
                    End If
                Case Is = 1
                    ' With a right wall, the right side uses wall 1's top and Zexc; otherwise it
                    ' falls back to wall 0's top and Zexc.
                    If DS.UseRightWall Then
                        If IsDepthB Then
                            val = DS.Staging(1).MyWall.Top - val
                        End If
                        DS.Water(1, MyN).Zexc = val
                    Else
                        If IsDepthB Then
                            val = DS.Staging(0).MyWall.Top - val
                        End If
                        DS.Water(0, MyN).Zexc = val
                    End If
                Case Is = 2
                    ' Case 2 sets both Z and Zexc on wall 0 and, when a right wall is used, on
                    ' wall 1 too, all from wall 0's top.
                    If IsDepthB Then
                        val = DS.Staging(0).MyWall.Top - val
                    End If
                    DS.Water(0, MyN).Zexc = val
                    DS.Water(0, MyN).Z = val
                    If DS.UseRightWall Then
                        DS.Water(1, MyN).Z = val
                        DS.Water(1, MyN).Zexc = val
                    End If

            End Select

        End Sub


    End Class

End Module
End Namespace
