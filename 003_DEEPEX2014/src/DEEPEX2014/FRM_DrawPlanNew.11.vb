' Builds the status-bar prompt for whichever plan-drawing command is active, telling the user what
' to click next. It asks DeepCommandManager which named command is active and, for commands that
' take several clicks, uses the click counter clickIs (0 for the first pick, 1 for the second) to
' choose the step's text. The subway station command also uses tempShapeType. The prompt is
' written to panel 4 of STB only when some branch produced text, so any other state leaves the
' previous prompt on screen.
Imports DevExpress.XtraBars
Imports MathNet.Numerics
Imports MathNet.Numerics.Statistics
Imports System.Drawing.Printing
Imports System.Math
Imports OpenTK.Graphics
Imports GeometryLibNet
Imports DevExpress.XtraBars.Docking2010.Views.WindowsUI
Imports YieldPointLink
Imports System.Drawing.Drawing2D
Imports DeepEx
Namespace DEEPEX2014
Partial Public Class FRM_DrawPlanNew
    Inherits System.Windows.Forms.UserControl



    ''' <summary>
    ''' Reads clickIs, tempShapeType, SEL_i and IsGMAP but changes none of them, so it reflects the
    ''' state of the drawing command only as of the moment it is called.
    ''' </summary>
    Private Sub UpdateCurrentCommand()
        'show what command is active in status bar panel 4
        On Error Resume Next
        ' Empty text is the "nothing to show" marker tested at the end. A command or click step
        ' with no matching case therefore leaves the panel unchanged.
        Dim cmdTxt As String = ""
        ' The outer ElseIf chain stops at the first active command it finds, so its order sets
        ' priority if more than one command reports active. Or evaluates both IsActive calls,
        ' which only matters if IsActive has side effects.
        If DeepCommandManager.IsActive("PushAddStrut3D") Or DeepCommandManager.IsActive("PushAddStrut") Then
            ' Only clickIs 0 and 1 have text here. A value of 2 or more, or a negative value,
            ' keeps the old prompt.
            Select Case clickIs
                Case 0
                    cmdTxt = "Select start point for strut on a waler"
                Case 1
                    cmdTxt = "Select end point for strut on a waler"
            End Select
        ElseIf DeepCommandManager.IsActive("PushAddAnchor3D") Or DeepCommandManager.IsActive("PushAddTieback") Then
            Select Case clickIs
                Case 0
                    cmdTxt = "Select start point for anchor (tieback) on a waler"
                Case 1
                    cmdTxt = "Select end point for anchor in ground (or on waler for tierod)"
            End Select
        ElseIf DeepCommandManager.IsActive("PushAddRaker3D") Then
            Select Case clickIs
                Case 0
                    cmdTxt = "Select start point for raker on a waler"
                Case 1
                    cmdTxt = "Select end point for raker within the excavation"
            End Select
        ElseIf DeepCommandManager.IsActive("PushDesignSupport") Then
            cmdTxt = "Select waler or strut to optimize"
        ElseIf DeepCommandManager.IsActive("PushSplit3D") Then
            cmdTxt = "Select waler or wall segment to split"
        ElseIf DeepCommandManager.IsActive("PushAddWaleStrutConfig3D") Then
            Select Case clickIs
                Case 0
                    cmdTxt = "Select start point for waler on a wall with a braceline"
                Case 1
                    cmdTxt = "Select end point for waler on a wall with a braceline"
            End Select
        ElseIf DeepCommandManager.IsActive("PushDrawStrutSplayConfig") Then
            Select Case clickIs
                Case 0
                    cmdTxt = "Select start point on a waler"
                Case 1
                    cmdTxt = "Select end point on a waler"
            End Select
        ElseIf DeepCommandManager.IsActive("PushDrawPerimeter3D") Then
            cmdTxt = "Click on points to draw 3D perimeter (for walls etc)"
        ElseIf DeepCommandManager.IsActive("PushDrawCrossSection") Then
            cmdTxt = "Click on points to draw a cross-section"
        ElseIf DeepCommandManager.IsActive("PushAddTunnel3D") Then
            cmdTxt = "Click on points to draw a 3D tunnel alignment (press enter to complete)"
        ElseIf DeepCommandManager.IsActive("PushDrawWallSegment3D") Then
            cmdTxt = "Click on point to draw wall segment (press enter to complete)"
        ElseIf DeepCommandManager.IsActive("PushDrawWalerFull3D") Then
            cmdTxt = "Select wall segment to add a waler on"
        ElseIf DeepCommandManager.IsActive("PushDrawMapRegion") Then
            ' Both branches set text, so this command always updates the panel, even outside map
            ' view.
            If IsGMAP Then
                cmdTxt = "Click on map to draw the project region (long-lat), enter to complete"
            Else
                cmdTxt = "Draw region option only available if map view is selected."
            End If
        Else
            ' This is a separate If, not part of the chain below. If a later command in that chain
            ' is also active and matches its click step, its text replaces this one.
            If DeepCommandManager.IsActive("PushDraw2DDesignsSection") Then
                Select Case clickIs
                    Case 0
                        cmdTxt = "Select start point the new 2D design section"
                    Case 1
                        cmdTxt = "Select end point the new 2D design section"
                End Select
            End If
            If DeepCommandManager.IsActive("PushMovePlan") Then
                Select Case clickIs
                    Case 0
                        cmdTxt = "Select original point for moving"
                    Case 1
                        cmdTxt = "Select new point for ending move"
                End Select
            ElseIf DeepCommandManager.IsActive("PushMoveRoads") Then
                Select Case clickIs
                    Case 0
                        cmdTxt = "Select original point for moving roads"
                    Case 1
                        cmdTxt = "Select new point for ending move"
                End Select
            ElseIf DeepCommandManager.IsActive("PushDraw2DDesignSectionsAtTunnels") Then
                cmdTxt = "Select tunnel to create design sections"
            ElseIf DeepCommandManager.IsActive("PushPositionBoringOnMap") Then
                cmdTxt = "Select location of boring on plan"
            ElseIf DeepCommandManager.IsActive("PushPositionAddBoringOnMap") Then
                cmdTxt = "Select location on plan to add new boring"
            ElseIf DeepCommandManager.IsActive("PushDrawEmbankmentAlignment") Then
                cmdTxt = "Click on points to draw an embankment alignment (press enter to complete)"
            ElseIf DeepCommandManager.IsActive("PushDraw2DDesignSectionsAtEmbankment") Then
                cmdTxt = "Select embankment to create design sections"
            ElseIf DeepCommandManager.IsActive("PushDrawSubwayAllignment") Then
                Select Case clickIs
                    Case 0
                        cmdTxt = "Select 1st point for new subway alignment"
                    Case 1
                        cmdTxt = "Next point (enter complete, A= arc, L= line)"
                End Select
            ElseIf DeepCommandManager.IsActive("PushDrawSubwayStationAtLine") Then
                ' Default prompt for clickIs 0 and for shape types with no inner case. With
                ' tempShapeType 2 it is replaced just below.
                cmdTxt = "Select 1st point on subway line to add station (point of ref)"
                If tempShapeType = 2 Then
                    cmdTxt = "Select point of reference on subway line to add station"
                End If
                ' Example: with clickIs = 1 and tempShapeType = 0, the result is "Select 2nd
                ' point…rectangular station". With clickIs = 1 and tempShapeType = 5, no inner
                ' case matches, so the default from above stays.
                Select Case clickIs
                    Case 1
                        Select Case tempShapeType
                            Case 0
                                cmdTxt = "Select 2nd point on subway line to add rectangular station"
                            Case 1
                                cmdTxt = "Move mouse to define shaft radius"
                            Case 2
                                cmdTxt = "Select 1st point for station"
                        End Select
                    Case 2
                        ' At clickIs 2, only types 0 and 1 have their own prompts. Every other
                        ' type, including 2, falls to the generic next-point text.
                        Select Case tempShapeType
                            Case 0
                                cmdTxt = "Move mouse to define station width"
                            Case 1
                                cmdTxt = "Move mouse to define shaft radius"
                            Case Else
                                cmdTxt = "Select next point of subway station"
                        End Select
                    ' Empty on purpose, so the default prompt set above survives at the first
                    ' click.
                    Case 0
                    ' Handles clickIs of 3 or more, and negative values, for every shape type.
                    ' Only the generic next-point prompt is shown.
                    Case Else
                        cmdTxt = "Select next point of subway station"
                End Select
            ElseIf DeepCommandManager.IsActive("PushDrawUtilityAllignment") Then
                Select Case clickIs
                    Case 0
                        cmdTxt = "Select 1st point for utility line"
                    Case 1
                        cmdTxt = "Next point (enter complete, A= arc, L= line)"
                End Select
            ElseIf DeepCommandManager.IsActive("PushMoveDesignSection") Then
                Select Case clickIs
                    Case 0
                        cmdTxt = "Select design section to move"
                    Case 1
                        ' A negative SEL_i means no design section was picked. The guard avoids
                        ' indexing with it and leaves the panel as it was. Otherwise the selected
                        ' section's name is added to the prompt.
                        If Not SEL_i < 0 Then cmdTxt = "Select point to move design section " & Project3D.DesignSections(SEL_i).Name
                End Select
            ElseIf DeepCommandManager.IsActive("PushDrawPinPile3D") Then
                Select Case clickIs
                    Case 0
                        cmdTxt = "Select strut or other element to place pin pile"
                    ' Clicks after the first produce no text, so the first prompt stays visible
                    ' while the pin pile command goes on.
                    Case Else
                End Select
            ElseIf DeepCommandManager.IsActive("PushGenDeckBeams") Then
                Select Case clickIs
                    Case 0
                        cmdTxt = "Select 1st wall segment"
                    Case 1
                        cmdTxt = "Select 2nd wall segment"
                End Select
            ElseIf DeepCommandManager.IsActive("PushDrawBasementWall") Then
                Select Case clickIs
                    Case 0
                        cmdTxt = "Select start point for basement wall"
                    Case 1
                        cmdTxt = "Select end point for basement wall"
                End Select
            End If
        End If
        ' Leaving the panel untouched for empty text keeps the last valid prompt visible instead
        ' of blanking it.
        If Not cmdTxt = "" Then
            STB.Panels(4).Text = cmdTxt
        End If
    End Sub

End Class
End Namespace
