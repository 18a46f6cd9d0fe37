' Answers project-wide questions for a 3D excavation model and edits its lists. Ground and water
' elevations at a plan point and stage start from the first surface; any later surface that is
' active at that stage and whose perimeter contains the point replaces that value. The import
' methods load topography, tab-file perimeters and DXF polylines into the project lists, and a
' surface import then refreshes the link wrapper, node DTMs and the FEM model in a fixed order.
' Other methods rebuild brackets, create default load groups, give a hydrostatic water value and
' write a text description of a design section.
Imports System.IO

Namespace DEEPEX2014
Partial Module MOD_3D_Project


Partial Public Class Project3D_Deep

    ''' <summary>
    ''' Returns 0 when there are no surfaces. Later surfaces are checked in list order, so the last
    ''' active one that contains the point wins. For example, if surfaces 1 and 2 are both active
    ''' and contain (x,y), the result is surface 2's elevation.
    ''' </summary>
    Public Function GetSurfaceElevation(ByRef x As Double, ByRef y As Double, ByRef MyN As Integer) As Double
        GetSurfaceElevation = 0.0#
        If Surfaces3D.Count = 0 Then Exit Function
        GetSurfaceElevation = Surfaces3D(0).GetElevationAtXY(x, y, MyN)
        If Surfaces3D.Count > 1 Then
            For i = 1 To Surfaces3D.Count - 1
                ' Clamps the stage to the last entry of IsActive, so a stage beyond the array
                ' reuses the last flag instead of indexing out of range: MyN=7 with an upper bound
                ' of 4 gives j=4. GetElevationAtXY still receives the unclamped MyN.
                Dim j As Integer = Math.Min(MyN, Surfaces3D(i).IsActive.GetUpperBound(0))
                If Surfaces3D(i).IsActive(j) Then
                    If Surfaces3D(i).IsWithinPerimeter(Me, x, y) Then
                        GetSurfaceElevation = Surfaces3D(i).GetElevationAtXY(x, y, MyN)
                    End If
                End If
            Next
        End If
    End Function

    Public Function GetWaterElevation(ByRef x As Double, ByRef y As Double, ByRef MyN As Integer,
                                      Optional ByVal DSbase As DesignSection = Nothing) As Double
        ' -1000 is what callers get when no design section is passed and no water surfaces exist.
        GetWaterElevation = -1000
        'First check if a water surface is define on the collection
        '**********************************************************************
        If Not DSbase Is Nothing Then
            ' The stage is clamped to the section's stage count. This design-section water level
            ' is only a fallback, because any Water3D entry below overwrites it.
            Dim NS As Integer = Math.Min(MyN, DSbase.GetNumberOfStages())
            GetWaterElevation = DSbase.Staging(0).S(NS).Water.Z
        End If
        If Water3D.Count = 0 Then Exit Function
        ' Once water surfaces exist, the same override rule as for ground surfaces applies: the
        ' base surface first, then each active later surface that contains the point.
        GetWaterElevation = Water3D(0).GetElevationAtXY(x, y, MyN)
        If Water3D.Count > 1 Then
            For i = 1 To Water3D.Count - 1
                Dim j As Integer = Math.Min(MyN, Water3D(i).IsActive.GetUpperBound(0))
                If Water3D(i).IsActive(j) Then
                    If Water3D(i).IsWithinPerimeter(Me, x, y) Then
                        GetWaterElevation = Water3D(i).GetElevationAtXY(x, y, MyN)
                    End If
                End If
            Next
        End If
    End Function

    ''' <summary>
    ''' The imported points always replace those of surface 0. If the list is missing or empty, a
    ''' type 1 "Natural surface" entry is created first, so index 0 exists.
    ''' </summary>
    Public Sub ImportSurfaceFile(ByRef fname As String)
        Dim PTlist As List(Of ValriLix.Entities.sTopoPoint) = ValriLix.FileIO.Import.ImportCoordFile(fname)
        Dim MyPtCol As New ValriLix.TopoPointCollection()
        MyPtCol.AddTopoPoints(PTlist)
        If Surfaces3D Is Nothing Then
            Surfaces3D = New List(Of MOD_Surfaces3D.Surface3D)
            Surfaces3D.Add(New Surface3D With {.Name = "Natural surface", .Type = 1})
        Else
            If Surfaces3D.Count = 0 Then
                Surfaces3D.Add(New Surface3D With {.Name = "Natural surface", .Type = 1})
            End If
        End If

        ' Order matters here: surface 0 receives the points, the link wrapper is updated with
        ' points and then surfaces, node DTMs are recomputed, and the link database reference is
        ' set just before the FEM update.
        Surfaces3D(0).TopoPoints = MyPtCol
        DxLinkWrap.UpdateTopoPoints(Me)
        DxLinkWrap.UpdateSurfaces(Me)
        'UPDATE INITIAL DTM's OF ALL NODES UPON ADDING SURFACE
        UpdateInitialSurfaceDTMsAndNodes()
        'since we have a new surface we need to update the DTM of the FEM here
        '************************************************************************
        DeepExLink.DeepExEntity.dbRef = DxLinkWrap.internalProject.GlobalProjectDB
       Call update3DFEM(3)

    End Sub

    ''' <summary>
    ''' The loop only confirms that WP.PER_Index is a valid index of a type 1 surface. With
    ''' PER_Index=2 and surface 2 of type 1 the result is 2; if surface 2 has another type, or the
    ''' index is out of range, the result is -1.
    ''' </summary>
    Public Function FindMatchingExcavationSurfaceIndexForWallPerimeter(ByRef WP As WallPerimeter) As Integer
        FindMatchingExcavationSurfaceIndexForWallPerimeter = -1
        If Surfaces3D Is Nothing Then Exit Function
        If Surfaces3D.Count = 0 Then Exit Function
        For i = 0 To Surfaces3D.Count - 1
            If Surfaces3D(i).Type = 1 Then
                If WP.PER_Index = i Then
                    FindMatchingExcavationSurfaceIndexForWallPerimeter = i
                    Exit Function
                End If
            End If
        Next i
    End Function

    Public Sub ImportPerimeter3DfromTabFileToProject(ByRef MyFileName As String, ByRef iPER As Integer)

        Call ImportPerimeter3DfromTabtoPerimeter(MyFileName, iPER, Perimeters3D)
    End Sub
    ''' <summary>
    ''' iPER is ByRef. A negative value appends the perimeter and writes its new index back for the
    ''' caller. Any other value replaces entry iPER but keeps that entry's old name.
    ''' </summary>
    Public Sub ImportPerimeter3DfromTabtoPerimeter(ByRef MyFileName As String, ByRef iPER As Integer, ByRef L As List(Of Perimeter3D))

        Dim MyPer As Perimeter3D = Project3D_Utilities.Perimeters.ImportPerimeterFromFile(MyFileName, Me, False)

        MyPer.TAG = Perimeter3D.GetNextTag
        ' Perimeters that are not clockwise against the project nodes are reversed before being
        ' stored.
        If Not MyPer.IsClockWise(NODES, NODES_VAR) Then
            MyPer.ReverseOrder(True, "Excavation perimeters should be clockwise in DeepEX.")
        End If
        If iPER < 0 Then
            ' The number in the name comes from the project's Perimeters3D count, even when L is a
            ' different list.
            MyPer.Name = "Excavation Perimeter " & Me.Perimeters3D.Count + 1
            iPER = L.Count
            ' A placeholder fills the slot at iPER and is immediately overwritten by the clone.
            L.Add(New Perimeter3D(False))
            ' The clone carries the name set above.
            L(iPER) = MyPer.Clone()
        Else
            Dim StrIPER As String = L(iPER).Name
            L(iPER) = MyPer.Clone
            L(iPER).Name = StrIPER
        End If
    End Sub

    ''' <summary>
    ''' LayerName is ByRef and is only changed when the user types a non-empty name. Parsed
    ''' perimeters are added to L only after the user confirms. Errors raised during conversion are
    ''' reported in a message box instead of propagating.
    ''' </summary>
    Public Sub ImportPerimeters3DfromDXF(ByRef LayerName As String, ByRef L As List(Of Perimeter3D), Optional ByVal AskforLayerName As Boolean = False)
        Dim opf As New OpenFileDialog With {.Filter = "DXF (*.dxf)|*.dxf"}
        Dim isLineSplitCheck As Boolean = True 'Ask the user if they want to split any line that might have selfintersected
        Dim MyCadtypeLineStringList As List(Of CalnotoCad.sPolylineType) = Nothing
        If opf.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim MyFileName As String = opf.FileName
            If AskforLayerName Then
                Dim MyPrompt As String = "Please enter the dxf layer name that contains the polylines"
                Dim MyInputBox As New FRM_GenericInput("Layer Name", MyPrompt, LayerName)
                MyInputBox.ShowDialog()
                If MyInputBox.getValue <> "" Then
                    LayerName = MyInputBox.getValue
                End If
            End If
            If File.Exists(MyFileName) Then

                Dim MyDocument As netDxf.DxfDocument = netDxf.DxfDocument.Load(MyFileName)
                If MyDocument IsNot Nothing Then
                    MyCadtypeLineStringList = MOD_CadMapperRoads.CadMapperRoads.ImportAlignmentsFromDxf(MyDocument, MyFileName, isLineSplitCheck, LayerName)
                End If
            Else
                ' For a missing file, the path goes to the clipboard and the polyline list stays
                ' Nothing, so nothing is imported.
                Clipboard.SetText("Problem Loading: " & MyFileName)
            End If
        End If
        ' The list is still Nothing when the dialog is cancelled or loading failed, which skips
        ' the conversion step.
        If MyCadtypeLineStringList IsNot Nothing Then
            Try
                Dim Perim3DList As List(Of Perimeter3D) = WizardDeepEX3D.ImportPerimeters3DfromDXF(MyCadtypeLineStringList, Me)

                If Perim3DList.Count > 0 Then
                    Dim msg As String = Perim3DList.Count & " perimeters can be imported. Would you like to proceed?"
                    If MsgBox(msg, MsgBoxStyle.YesNo, MyProgName & ": Import from DXF") = MsgBoxResult.Yes Then
                        L.AddRange(Perim3DList)

                    End If
                End If
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Exclamation, MyProgName & ": Import from DXF")
            End Try
        End If

    End Sub

    Public Sub RecheckCoordinatesSupportElementGroups()
        If SupportElementGroups Is Nothing Then Exit Sub
        ' Each support element in every group re-validates its 3D coordinates against this
        ' project.
        For Each L1 In SupportElementGroups
            For Each SE In L1.Items
                SE.CheckCoordinates3D(Me)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Returns True at the first element whose Type is 4. Returns False when there are no groups or
    ''' no such element.
    ''' </summary>
    Public Function HasPilesInSupportElementGroups() As Boolean
        HasPilesInSupportElementGroups = False
        If SupportElementGroups Is Nothing Then Exit Function

        For Each L1 In SupportElementGroups
            For Each SE In L1.Items
                If SE.Type = 4 Then 'pile/shaft
                    Return True
                End If
            Next
        Next
    End Function

    Public Function ReturnPlanReactionScaleFootingsPiles(ByRef MyN1 As Integer) As Double
        'Get Footings Vmax
        ReturnPlanReactionScaleFootingsPiles = 0.0#
        ReturnPlanReactionScaleFootingsPiles = Footing.ReturnPlanReactScaleGetVmax(MyN1, Footings)
        ' Takes the larger of the footing and support-element maximum reactions for the stage. The
        ' scale maps that maximum to 50 drawing units, so Vmax=200 gives 0.25. A maximum of zero
        ' or less gives a fixed scale of 10.
        ReturnPlanReactionScaleFootingsPiles = Math.Max(ReturnPlanReactionScaleFootingsPiles, SupportElementGroup.ReturnPlanReactScaleGetVmax(MyN1, SupportElementGroups))
        If ReturnPlanReactionScaleFootingsPiles > 0 Then
            Return 50.0 / ReturnPlanReactionScaleFootingsPiles
        Else
            Return 10.0
        End If
    End Function

    Public Sub DeleteAllBrackets()
        If Struts3D.Count = 0 Then Exit Sub
        ' Iterates backwards so that RemoveAt does not shift indices not yet visited.
        For i = Struts3D.Count - 1 To 0 Step -1
            If Struts3D(i).GENERALTYPE = 4 Then 'Brackets
                Struts3D.RemoveAt(i)
            End If
        Next
    End Sub

    Public Sub RegenerateBrackets(ByRef TYP_SPACING As Double, ByRef STRUT_INDEX As Integer)
        ' Removing every bracket first means that regenerating does not duplicate the brackets on
        ' any wall perimeter.
        Call DeleteAllBrackets()
        For i = 0 To WallPerimeters.Count - 1
            Call WizardDeepEX3D.GenerateBracketsOnAllWallPerimeter(i, Me, TYP_SPACING, STRUT_INDEX)
        Next i
    End Sub

    Public Sub RegenerateBracketsAtElevation(ByRef z As Double, ByRef TYP_SPACING As Double, ByRef STRUT_INDEX As Integer)
        WizardDeepEX3D.RegenerateBracketsAtElevation(z, Me, TYP_SPACING, STRUT_INDEX)
    End Sub

    Public Sub AddNewPointLoadGroup3D(ByVal MyN As Integer)
        Dim PLG As New LoadGroup
        ' The new group holds one "live" load of type 1 with FZ=1 in every stage entry. Its
        ' activation is set from stage MyN, clamped to the project's maximum stage.
        PLG.Name = "Point load " & (Me.PointLoadGroups.Count + 1).ToString
        Dim BL As New BasicLoad With {.Name = "live"} 'TrapLoadGroup.BasicLoad
        BL.Type = 1
        BL.IsSameAllStages = True
        Dim MaxStage As Integer = MaxNumberOfStages()
        BL.ResetStages(MaxStage)
        BL.SetActiveState(True, Math.Min(MyN, MaxStage), MaxStage)
        For Each VL In BL.VAL
            VL.FZ = 1.0
        Next
        PLG.MyLoads.Add(BL)
        PointLoadGroups.Add(PLG)
    End Sub

    Public Sub AddNewLinearLoad3D(ByRef MyN As Integer)
        Dim LINEload As New LinearLoad
        Dim MaxStage As Integer = MaxNumberOfStages()
        LINEload.Name = "Line load " & (Me.LinearLoads3D.Count + 1).ToString
        LINEload.IsSameAllStages = True
        Dim LPARAMETERS As New StageLinearLoadParameters
        ' A single unit load (q1=q2=1) is created and then sized to the project's stage count
        ' before activation.
        LPARAMETERS.q1 = 1.0 : LPARAMETERS.q2 = 1.0
        LINEload.Load.Add(LPARAMETERS)
        Call LINEload.AdjustForNumberOfStages(MaxStage)
        For i = MyN To MaxStage
            LPARAMETERS.IsActive = True
        Next
        LinearLoads3D.Add(LINEload)
    End Sub

    ''' <summary>
    ''' The head is measured from the first water surface's first user level and never goes below
    ''' zero. With a level of 10 and z=4 the head is 6; with z=12 it is 0. The head is scaled by the
    ''' first design section's water unit weight and ConvG. No return type is declared, so the value
    ''' is returned as Object.
    ''' </summary>
    Public Function Uwater3D(ByRef MyN As Integer, ByRef x As Double, ByRef y As Double, ByRef z As Double)
        'gives back an "equivalent" water force "U" at the specific spatial location
        'This return value needs to be multiplied by the relevant stage   <- set to 1 here
        'The analysis direction and external force direction determined below will multiply this value further
        '*********************************************************************************
        Dim DZwater As Double = Math.Max(Me.Water3D(0).Zuser(0) - z, 0)
        With DesignSections(0)
            Uwater3D = DZwater * .Water(0).g * GeneralInfo.ConvG
        End With
    End Function

Public Function GenerateModelDescription(ByRef DS As DesignSection) As List(Of String)
    GenerateModelDescription = New List(Of String)
    Dim MyBoring As Boring
    If DS.UseCustomLineMode Then
        ' In custom line mode the boring is sampled just left of the wall (X−0.1). Otherwise a
        ' clone of the section's assigned boring is used.
        MyBoring = DS.BoringAtX(DS.Staging(0).MyWall.X - 0.1, 0, Me.Soils, Me.Borings, Me, True)
    Else
        MyBoring = Me.Borings(DS.BoringIndex).Clone(False, False)
    End If

    GenerateModelDescription.Add("Design section name: " & DS.Name)
    GenerateModelDescription.Add("Length and elevation units: " & DS.ProjectInfo.UnitL)
    GenerateModelDescription.Add("Stress units: " & DS.ProjectInfo.UnitS)
    GenerateModelDescription.Add("Structural material strength units: " & DS.ProjectInfo.UnitFy)
    GenerateModelDescription.Add("Cohesion and undrained shear strength units: " & DS.ProjectInfo.UnitC)
    GenerateModelDescription.Add("Initial ground elevation= " & DS.Staging(0).S(0).GetSurfaceELleft & " " & DS.ProjectInfo.UnitL)
    GenerateModelDescription.Add("Water elevation= " & DS.Staging(0).S(0).Water.Z & " " & DS.ProjectInfo.UnitL)
    GenerateModelDescription.Add("SOIL CONDITIONS:")
    ' Layer 0 is skipped, so only layers from index 1 are listed.
    For j = 1 To MyBoring.MyLayers.Count - 1
        Dim STR1 As String = "Elev. " & MyBoring.MyLayers(j).EL & " " & Me.Soils(MyBoring.MyLayers(j).LayerIndx).GeneralDescription(DS.ProjectInfo)
        ' Only layers with OCR of 1.1 or more are marked, with the value rounded to two decimals:
        ' 1.456 becomes 1.46.
        If MyBoring.MyLayers(j).OCR >= 1.1 Then
            STR1 = STR1 & " overconsolidated with OCR= " & Math.Round(MyBoring.MyLayers(j).OCR, 2)
        End If
        GenerateModelDescription.Add(STR1)
    Next
    If Me.Buildings.Count > 0 Or Me.ExtrudedStructures.Count > 0 Then GenerateModelDescription.Add("Adjacent structures are present.")
    If Me.Footings.Count > 0 Then GenerateModelDescription.Add("Adjacent footings are present.")
    If Me.UtilityNetworks.Count > 0 Then GenerateModelDescription.Add("3D tunnels are present")

    ' The section's own description is appended after the project-level notes on adjacent
    ' structures.
    GenerateModelDescription.AddRange(DS.GenerateDescription(Me))

End Function

End Class


End Module
End Namespace
