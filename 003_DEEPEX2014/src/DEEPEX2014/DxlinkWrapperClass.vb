' Moves data between the model in MOD_3D_Project and a DeepExLink project, and draws DeepExLink
' objects as CalnotoCad entities. DxLinkWrapperClass owns one DeepExProject. Its Update methods
' refill it from the model object P3 through DeepExToHololensConverter, updateWallTemplates
' rebuilds its wall templates and sections, and ImportProjectFromXML replaces it with the project
' read from the .DXlink file. ConvertersToDxLink turns model segments and bracing lines into DX
' objects, and RenderDxf with its nested classes draws walls, supports, wales, footings, buildings
' and graphs in plan and elevation. GetSegmentReferencePoints sets the shared DeepExEntity.dbRef,
' and the renderers read Project3D.GeneralInfo.UnitSystem and the DXF_ELEV_DRAW_OPT flags.
Imports System.Collections.Generic
Imports DeepExLink
Imports MOD_WallPerimeters
Imports System.Linq

Namespace DEEPEX2014
Partial Public Class DxLinkWrapperClass
    ''' <summary>
    ''' The one project that every method here reads and writes. UpdateFromProject and
    ''' ImportProjectFromXML assign a new object to it rather than filling the old one. Any
    ''' reference to the old project taken earlier keeps pointing at the old data.
    ''' </summary>
    Public internalProject As DeepExLink.DeepExProject = New DeepExLink.DeepExProject()


    ''' <summary>
    ''' Set to True by UpdateWallPerimeters, UpdateFromProject and UpdateFromSaveFile. Nothing in
    ''' this class sets it back to False, so it stays True once any of them has run.
    ''' </summary>
    Public wallPerimetersUpdated As Boolean = False
    ''' <summary>
    ''' Set only at the end of updateWallTemplates, after every wall section has been tried. Like
    ''' wallPerimetersUpdated, nothing here clears it.
    ''' </summary>
    Public wallTemplatesUpdated As Boolean = False


    ''' <summary>
    ''' Pass-through to the GlobalProjectDB of the current internalProject. A later replacement of
    ''' internalProject drops whatever was added here.
    ''' </summary>
    Sub AddWallTemplate(ByRef template As WallTemplateDx)
        internalProject.GlobalProjectDB.AddWallTemplate(template)
    End Sub
    ''' <summary>
    ''' Same pass-through as AddWallTemplate, for sections; it has the same loss when
    ''' internalProject is replaced.
    ''' </summary>
    Sub AddWallSection(ByRef sect As WallSectionDx)
        internalProject.GlobalProjectDB.AddWallSection(sect)
    End Sub
    ''' <summary>
    ''' Serializes each template in the database to one-line XML, keeping the database order.
    ''' AddWallTemplatesFromStrings can then rebuild them from one string per template.
    ''' </summary>
    Public Function GetWallTemplateStrings() As List(Of String)

        Dim resList As New List(Of String)
        For Each tmp As WallTemplateDx In GetTemplatesAsList()
            Dim wtString As String = Serializers.WallTemplateToString(tmp)
            resList.Add(wtString)
        Next
        Return resList

    End Function
    ''' <summary>
    ''' Section counterpart of GetWallTemplateStrings; each section becomes one one-line XML string,
    ''' in database order.
    ''' </summary>
    Public Function GetWallsectionStrings() As List(Of String)

        Dim resList As New List(Of String)
        For Each sec As WallSectionDx In GetSectionsAsList()
            Dim wsStr As String = Serializers.WallSectionToString(sec)
            resList.Add(wsStr)
        Next
        Return resList

    End Function

    ''' <summary>
    ''' Parses each string with Serializers.WallTemplateFromString and appends the result. Nothing
    ''' is cleared first, so the parsed templates are added to whatever the database already holds.
    ''' </summary>
    Public Sub AddWallTemplatesFromStrings(ByRef inputStringList As List(Of String))

        For Each str As String In inputStringList
            Dim wt As WallTemplateDx = Serializers.WallTemplateFromString(str)
            internalProject.GlobalProjectDB.AddWallTemplate(wt)
        Next

    End Sub

    ''' <summary>
    ''' Section counterpart of AddWallTemplatesFromStrings. It also adds to the existing content
    ''' without clearing it first.
    ''' </summary>
    Public Sub AddWallSectionsFromStrings(ByRef inputStringList As List(Of String))

        For Each str As String In inputStringList
            Dim ws As WallSectionDx = Serializers.WallSectionFromString(str)
            internalProject.GlobalProjectDB.AddWallSection(ws)
        Next

    End Sub

    ''' <summary>
    ''' Hands the project and the model object P3 to the converter's perimeter export, then raises
    ''' the perimeter flag. The flag is set whenever the export returns without throwing.
    ''' </summary>
    Public Sub UpdateWallPerimeters(ByRef P3 As Object)
        MOD_DeepLinkProjectGenerator.DeepExToHololensConverter.ExportPerimetersToProject(internalProject, P3)
        wallPerimetersUpdated = True
    End Sub
    ''' <summary>
    ''' Exports beam sections from P3 into the project. Unlike the perimeter update, it raises no
    ''' flag.
    ''' </summary>
    Public Sub UpdateBeamSections(ByRef P3 As Object)
        MOD_DeepLinkProjectGenerator.DeepExToHololensConverter.ExportBeamSectionsToProject(internalProject, P3)
    End Sub
    ''' <summary>
    ''' Results are exported before borings, both into the same project.
    ''' </summary>
    Public Sub UpdateResults(ByRef P3 As Object)
        MOD_DeepLinkProjectGenerator.DeepExToHololensConverter.ExportResultsToModel(internalProject, P3)
        MOD_DeepLinkProjectGenerator.DeepExToHololensConverter.ExportBoringsToModel(internalProject, P3)
    End Sub
    ''' <summary>
    ''' Clears the current model's points before the export, so points from an earlier call do not
    ''' survive alongside the newly exported ones.
    ''' </summary>
    Public Sub UpdateTopoPoints(ByRef P3 As Object)
        internalProject.CurrentModel().ResetPoints()
        Dim dist As Double = 0
        MOD_DeepLinkProjectGenerator.DeepExToHololensConverter.ExportTopoPointsToModel(internalProject, P3)

    End Sub

    ''' <summary>
    ''' Exports the simple 3D surfaces of P3 into the current model of the project.
    ''' </summary>
    Sub UpdateSurfaces(ByRef P3 As Object)
        MOD_DeepLinkProjectGenerator.DeepExToHololensConverter.ExportSimple3dSurfacesToModel(internalProject, P3)
    End Sub

    ''' <summary>
    ''' Builds a fresh project from P3 with a new converter instance and replaces internalProject
    ''' with it. Anything added through AddWallTemplate, AddWallSection or the string loaders before
    ''' this call is therefore dropped.
    ''' </summary>
    Public Sub UpdateFromProject(ByRef P3 As Object)
        Dim converter As MOD_DeepLinkProjectGenerator.DeepExToHololensConverter = New MOD_DeepLinkProjectGenerator.DeepExToHololensConverter()
        internalProject = converter.ExtractProject(P3)
        wallPerimetersUpdated = True
    End Sub



    ''' <summary>
    ''' Succeeds only when the .DXlink file exists and parses. On any failure it returns False and
    ''' leaves internalProject and wallPerimetersUpdated as they were.
    ''' </summary>
    Public Function UpdateFromSaveFile() As Boolean


        If CheckSaveFile() Then

            If ImportProjectFromXML() Then

                wallPerimetersUpdated = True
                Return True
            End If
        End If
        Return False

    End Function
    ''' <summary>
    ''' The save file is the project file name from ModMain with .DXlink appended.
    ''' ImportProjectFromXML reads this same path.
    ''' </summary>
    Public Function CheckSaveFile() As Boolean
        If IO.File.Exists(ModMain.MyProjectFilename + ".DXlink") Then
            Return True
        Else

            Return False
        End If
    End Function

    ''' <summary>
    ''' Rebuilds every wall template and wall section from the model's wall sections. Definitions
    ''' are cleared first. Each model section k then becomes a stack of templates tagged from the
    ''' wall's tag, plus one WallSectionDx that lays those templates out. The walls are read from
    ''' MOD_3D_Project.Project3D.WallSections, while P3 is passed only to the template generator.
    ''' </summary>
    Public Sub updateWallTemplates(ByRef P3 As Object)


        ' Clearing first keeps templates from an earlier run out of the database. From here until
        ' the loop adds them, the project holds no wall definitions.
        internalProject.GlobalProjectDB.ClearWallDefinitions()
        ' GetUpperBound(0) makes the loop cover the whole array, index 0 included.
        For k As Integer = 0 To MOD_3D_Project.Project3D.WallSections.GetUpperBound(0)

            Dim ws As MOD_Walls.Wall = MOD_3D_Project.Project3D.WallSections(k)

            ' An exception for one wall section is caught below, so the remaining sections are
            ' still converted. Templates already added for the failing section before the
            ' exception stay in the database with no section referring to them.
            Try
                'now we need to convert the wall section to a wall template which can be used by the heads. 
                Dim templateStack As List(Of WallTemplateDx) = MOD_DeepLinkProjectGenerator.DeepExToHololensConverter.GenerateFullWallTemplate(ws, P3)


                For i As Integer = 0 To templateStack.Count - 1

                    Dim t As DeepExLink.WallTemplateDx = templateStack(i)
                    ' Example: a wall tagged W1 with three templates gives WTMPL_W1_000,
                    ' WTMPL_W1_001 and WTMPL_W1_002. The section items below refer to the
                    ' templates by these tags.
                    t.Tag = GetWallTemplateTag(ws.Tag, i)
                    internalProject.GlobalProjectDB.AddWallTemplate(t)

                Next

                ' The new section keeps the model wall's Tag, Name and WallType. WallSegmentToDx
                ' later hands the same model Tag to SetSingleSection, so the two meet by tag.
                Dim wsNew As WallSectionDx = New WallSectionDx()
                wsNew.Tag = ws.Tag
                wsNew.Name = ws.Name

                wsNew.WallType = ws.WallType
                'Next we need to add Items to the section. we will keep them all separate
                Dim dimension As Double = 0, dimensionMaxWdth As Double = 0, dimensionMaxHeight As Double = 0
                ' Overall size of the stack: widths along x add up, while y and z take the largest
                ' template. Example: templates of (0.6, 1.0, 12) and (0.4, 0.8, 10) give x 1.0, y
                ' 1.0 and z 12.
                For Each template As WallTemplateDx In templateStack
                    dimension += template.Dimension.x
                    dimensionMaxWdth = Math.Max(dimensionMaxWdth, template.Dimension.y)
                    dimensionMaxHeight = Math.Max(dimensionMaxHeight, template.Dimension.z)
                Next

                ' Running x position for the end-to-end layout in the Case Else branch.
                Dim layout As Double = 0
                Select Case ws.WallType

                    ' WallType 2 takes its nominal length from the model's S value instead of the
                    ' summed template widths. It places the first template as the main item at x 0
                    ' and spreads copies of the second template over the rest. templateStack must
                    ' hold at least two templates here; with fewer, the index below throws and the
                    ' Catch skips the section.
                    Case 2
                        'we start with the places pile we assume the first template represents the main pile
                        wsNew.DimensionNominal = New Vertex(ws.S, dimensionMaxWdth, dimensionMaxHeight)
                        Dim mainTemplate As WallTemplateDx = templateStack(0), secTemplate As WallTemplateDx = templateStack(1)
                        Dim NumberOfSecondary As Integer
                        ' With Secant_MultipleEmptyPiles set, the count comes from
                        ' Secant_NemptyPiles; otherwise exactly one secondary item is placed.
                        If ws.Secant_MultipleEmptyPiles Then
                            NumberOfSecondary = ws.Secant_NemptyPiles
                        Else
                            NumberOfSecondary = 1
                        End If
                        ' Length left after the main item. The secondary items and the equal gaps
                        ' between and around them must fit into it.
                        Dim remainingSize As Double = wsNew.DimensionNominal.x - mainTemplate.Dimension.x
                        Dim mainPile As New WallSectionItemDx()
                        mainPile.Tag = "MAIN_PILE"
                        mainPile.TemplateTag = mainTemplate.Tag

                        wsNew.AddWallItem(mainPile)
                        wsNew.isItemsIndependent = True
                        For i As Integer = 0 To NumberOfSecondary - 1


                            Dim secPile As New WallSectionItemDx()
                            secPile.Tag = "SEC_" + i.ToString
                            secPile.TemplateTag = secTemplate.Tag

                            With secPile

                                ' NumberOfSecondary items leave NumberOfSecondary + 1 equal gaps.
                                ' Example: S 2.0, main width 1.0, secondary width 0.3 and two
                                ' secondaries. The remaining length is 1.0, so each gap is (1.0 -
                                ' 0.6) / 3 = 0.1333.
                                Dim DimAvailableForEmptyPiles As Double = (remainingSize - (secTemplate.Dimension.x * NumberOfSecondary)) / (NumberOfSecondary + 1)
                                ' Each item starts one gap after the main item, plus i steps of
                                ' item width and gap. With the numbers above, i 0 starts at 1.1333
                                ' and i 1 at 1.5667. The second ends at 1.8667, which leaves the
                                ' last 0.1333 gap before 2.0.
                                .Transform.Position.x = mainTemplate.Dimension.x + DimAvailableForEmptyPiles + (secTemplate.Dimension.x + DimAvailableForEmptyPiles) * i
                                ' Centers the secondary item across the width of the main item: a
                                ' main width of 1.0 and a secondary width of 0.6 give y 0.2.
                                .Transform.Position.y = (mainTemplate.Dimension.y - secTemplate.Dimension.y) / 2
                            End With
                            wsNew.AddWallItem(secPile)

                        Next
                    ' Every other wall type lays its templates end to end from x 0. Example:
                    ' widths 0.5 and 0.8 give Item_0 at 0 and Item_1 at 0.5, inside a nominal
                    ' length of 1.3.
                    Case Else
                        Dim itemLayout As Integer = 0
                        wsNew.DimensionNominal = New Vertex(dimension, dimensionMaxWdth, dimensionMaxHeight)
                        For Each template As WallTemplateDx In templateStack

                            Dim item As New WallSectionItemDx()
                            item.Tag = "Item_" + itemLayout.ToString
                            item.TemplateTag = template.Tag
                            With item
                                .Transform.Position.x = layout

                            End With
                            wsNew.AddWallItem(item)
                            layout += template.Dimension.x
                            itemLayout += 1
                        Next
                End Select

                ' Only wall types 3 and 1 get hasAlternateForm set here; other types leave the
                ' flag untouched.
                If wsNew.WallType = 3 Or wsNew.WallType = 1 Then
                    wsNew.hasAlternateForm = True
                End If
                ' The section is added only after all of its items are placed, so a failure above
                ' adds no section for this wall.
                internalProject.GlobalProjectDB.AddWallSection(wsNew)
            Catch ex As Exception
                ' A failed wall only produces a beep. No error is passed on, and the loop moves to
                ' the next wall.
                Beep()
            End Try

        Next k

        ' Set once the loop ends, whether or not every wall converted.
        wallTemplatesUpdated = True

    End Sub

    ''' <summary>
    ''' Returns what the database exposes as WallTemplateList; GetWallTemplateStrings iterates over
    ''' this.
    ''' </summary>
    Public Function GetTemplatesAsList() As List(Of WallTemplateDx)
        Return internalProject.GlobalProjectDB.WallTemplateList
    End Function


    ''' <summary>
    ''' Finds the segment by tag in the current model and asks it for its items' reference points,
    ''' using the given type, elevation and relative-elevation filters. An unknown tag returns
    ''' Nothing rather than an empty list.
    ''' </summary>
    Public Function GetSegmentReferencePoints(ByVal tag As String, ByRef typeFilter As List(Of Integer), filterByElevation As Boolean, ByVal elevation As Double, UseRelativeElevations As Boolean) As List(Of DeepExLink.Vertex)

        Dim currSeg As WallSegmentDx = internalProject.CurrentModel().FindSegmentByTag(tag)
        If currSeg Is Nothing Then Return Nothing
        ' dbRef is shared by all DeepExEntity objects. It is taken from the wrapper held in
        ' Project3D.DxLinkWrap, not from Me. It is assigned before the call, so anything that
        ' reads dbRef during GetAllItemsReferencePoint sees that database.
        DeepExEntity.dbRef = MOD_3D_Project.Project3D.DxLinkWrap.internalProject.GlobalProjectDB
        Return currSeg.GetAllItemsReferencePoint(typeFilter, filterByElevation, elevation, UseRelativeElevations)

    End Function

    ''' <summary>
    ''' Returns what the database exposes as WallSectionList; GetWallsectionStrings iterates over
    ''' this.
    ''' </summary>
    Public Function GetSectionsAsList() As List(Of WallSectionDx)
        Return internalProject.GlobalProjectDB.WallSectionList

    End Function
    ''' <summary>
    ''' Writes to the project name plus .xml. That is a different path from the .DXlink file read by
    ''' CheckSaveFile and ImportProjectFromXML, so an export here is not picked up by
    ''' UpdateFromSaveFile.
    ''' </summary>
    Public Function ExportProjectToXML() As Boolean

        If internalProject.ExportToXML(ModMain.MyProjectFilename + ".xml") Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Reads the .DXlink file. A Nothing result leaves internalProject as it was and returns False.
    ''' </summary>
    Public Function ImportProjectFromXML() As Boolean
        Dim fileName As String = ModMain.MyProjectFilename + ".DXlink"

        Dim dp As DeepExProject = DeepExProject.ImportFromXML(fileName)
        If dp IsNot Nothing Then

            ' Dictionaries are rebuilt before AuditAndFix runs, and internalProject receives the
            ' project only after both steps have finished.
            dp.RegenerateDictionaries()
            dp.AuditAndFix()
            internalProject = dp
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Builds a template tag from the wall tag and an index of at least three digits. Prefix W1
    ''' with index 7 gives WTMPL_W1_007, and index 1234 keeps all four digits. The String is
    ''' returned typed As Object.
    ''' </summary>
    Public Shared Function GetWallTemplateTag(ByVal prefix As String, ByVal index As Integer) As Object
        Return String.Format("WTMPL_" + prefix + "_{0:000}", index)

    End Function

    ''' <summary>
    ''' Section tag with an index of at least three digits: 7 gives WSECT_007.
    ''' </summary>
    Public Shared Function GetWallSectionTag(ByVal index As Integer) As Object
        Return String.Format("WSECT_{0:000}", index)
    End Function

    ''' <summary>
    ''' Shared helpers that turn model perimeters, segments and bracing lines into their DeepExLink
    ''' counterparts.
    ''' </summary>
    Public Class ConvertersToDxLink

        ''' <summary>
        ''' Copies the name, tag and positioning, then each node in order with its Z made relative
        ''' to the wall top. Example: Z 95 with a top of 100 gives -5.
        ''' </summary>
        Friend Shared Function BracingLineToDx(ByRef brLine As MOD_BracingLine3D.BracingLine3D, wallTopElevation As Double) As BracingLineDx
            Dim dx As New BracingLineDx
            dx.Name = brLine.Name
            dx.Tag = brLine.Tag

            dx.Positioning = brLine.POS

            For Each ni As MOD_NodeClass.NODE In brLine.PT
                Dim nv As New Vertex(ni.X, ni.Y, ni.Z - wallTopElevation)
                dx.AddNode(nv)
            Next

            Return dx

        End Function
        ''' <summary>
        ''' Converts one model segment into a WallSegmentDx placed by its start node, azimuth and
        ''' distance. The start and end nodes come from NODES or NODES_VAR, as the segment's own
        ''' lookup decides.
        ''' </summary>
        Friend Shared Function WallSegmentToDx(ByRef ws As MOD_WallPerimeters.WallSegment, ByRef parentPerimeter As MOD_WallPerimeters.WallPerimeter, ByRef P3 As MOD_3D_Project.Project3D_Deep) As WallSegmentDx

            Dim seg As New WallSegmentDx
            ' Tags are derived from the node indices and their variable-node flags, so both ends
            ' can be matched back to the model's nodes.
            Dim tag1 As String = cl_HololensExporterDeep.DeepExLinkUtils.GetNodeTag(ws.N1, ws.IsVar1)
            Dim tag2 As String = cl_HololensExporterDeep.DeepExLinkUtils.GetNodeTag(ws.N2, ws.IsVar2)
            Dim prevNode As MOD_NodeClass.NODE = ws.GetStartVertexDX(P3.NODES, P3.NODES_VAR)
            Dim currNode As MOD_NodeClass.NODE = ws.GetEndVertexDX(P3.NODES, P3.NODES_VAR)
            Dim node1 As New Vertex(prevNode.X, prevNode.Y, prevNode.Z)
            Dim node2 As New Vertex(currNode.X, currNode.Y, currNode.Z)
            ' Width and length come from the parent perimeter and the design sections, not from
            ' the distance between the nodes.
            Dim width As Double = ws.ReturnBaseWallWidth(parentPerimeter, P3.DesignSections)
            Dim Length As Double = ws.ReturnBaseWallLength(parentPerimeter, P3.DesignSections)
            Dim v1 As New CalnotoCad.sVertexType(node1.x, node1.y, node1.z)
            Dim v2 As New CalnotoCad.sVertexType(node2.x, node2.y, node2.z)
            ' The polar difference between the two nodes gives the azimuth in degrees and the
            ' distance that are passed to the segment setup.
            Dim vd As CalnotoCad.sPolar = v1.ThemBproper(v2)
            Dim angle As Double = vd.getAngleDeg()
            Dim dis As Double = vd.distance
            ' The setup must run before the brace lines below, because they read
            ' seg.Transform.Position.z as the wall top.
            seg.SetupWallByNodeAndAzimuth(node1, angle, dis, width, Length)



            seg.SetNodeTags(tag1, tag2)
            seg.Tag = ws.Tag
            seg.Name = ws.Name
            'here we need to find the WSEC that is used, and match it.. use it.
            Dim wsIndex As Integer = ws.ReturnWallSegmentWallSectionIndex(parentPerimeter, P3.DesignSections)
            Dim wsTag As String = P3.WallSections(wsIndex).Tag

            ' Or evaluates both sides, so ws.Items.ItemList is read even when
            ' UseIndividualElements is False. A segment with one item or none is treated like a
            ' single-section segment.
            If Not ws.UseIndividualElements Or ws.Items.ItemList.Count <= 1 Then
                seg.SetSingleSection(wsTag)
            Else
                seg.ItemList = DeepExLink.Utilities.XML.CloneThroughSerialization(Of List(Of WallItemDx))(ws.Items.ItemList)
            End If
            For Each braceLine As MOD_BracingLine3D.BracingLine3D In ws.BracingLines

                ' Each bracing line's node heights become relative to the segment's own Z
                ' position.
                Dim dxLine As BracingLineDx = BracingLineToDx(braceLine, seg.Transform.Position.z)
                seg.AddBraceLine(dxLine, True)

            Next

            Return seg
        End Function
        ''' <summary>
        ''' Converts every segment of one perimeter in the perimeter's order. The List(Of
        ''' WallSegmentDx) is returned typed As Object, so callers must cast it.
        ''' </summary>
        Friend Shared Function WallsegmentsAsListFromPerimeterToDx(ByRef p As WallPerimeter, ByRef P3 As MOD_3D_Project.Project3D_Deep) As Object

            Dim WSES As New List(Of WallSegmentDx)
            For Each ws As MOD_WallPerimeters.WallSegment In p.SEGS
                Dim seg As WallSegmentDx = WallSegmentToDx(ws, p, P3)

                WSES.Add(seg)
            Next
            Return WSES
        End Function

    End Class
    Public Class ConvertersFromDxLink
    End Class


    ''' <summary>
    ''' A class containing utility functions to convert objects between our application and deep ex link
    ''' </summary>
    Public Class IndexGetters
        ''' <summary>
        ''' Plain array lookups into P3. An index outside the array raises the array's out-of-range
        ''' exception rather than returning Nothing.
        ''' </summary>
        Friend Shared Function GetWaleFromIndex(index As Integer, ByRef P3 As MOD_3D_Project.Project3D_Deep) As MOD_Wales3D.WaleSegment

            Dim wl As MOD_Wales3D.WaleSegment = P3.WaleSegments(index)
            Return wl
        End Function

        Friend Shared Function GetNodeFromIndex(index As Integer, ByRef P3 As MOD_3D_Project.Project3D_Deep) As MOD_NodeClass.NODE
            Return P3.NODES(index)

        End Function

        ''' <summary>
        ''' Always passes False as the variable flag, matching the GetNodeTag calls made for nodes
        ''' whose IsVar is False.
        ''' </summary>
        Friend Shared Function GetNodeTagFromIndex(index As Integer) As String
            Return cl_HololensExporterDeep.DeepExLinkUtils.GetNodeTag(index, False)

        End Function

    End Class

    Partial Public Class Serializers

        Public Sub New()

        End Sub

        Public Shared Function WallItemToString(ByRef wItem As WallItemDx) As String


        End Function

        Public Shared Function WallItemFromString(ByRef wItemString As String) As WallItemDx


        End Function
        ' Templates and sections travel as one-line XML, so each fits one entry of a string list.
        Public Shared Function WallTemplateToString(ByRef wt As WallTemplateDx) As String
            Return DeepExLink.Utilities.XML.ExportToSingleLineXmlString(wt)
        End Function

        ''' <summary>
        ''' Inverse of WallTemplateToString. The string must be XML written for a WallTemplateDx.
        ''' </summary>
        Public Shared Function WallTemplateFromString(ByRef wtString As String) As WallTemplateDx
            Return DeepExLink.Utilities.XML.ImportFromXMLString(Of WallTemplateDx)(wtString)
        End Function

        Public Shared Function WallSectionToString(ByRef ws As WallSectionDx) As String
            Return DeepExLink.Utilities.XML.ExportToSingleLineXmlString(ws)
        End Function

        Public Shared Function WallSectionFromString(ByRef wsString As String) As WallSectionDx
            Return DeepExLink.Utilities.XML.ImportFromXMLString(Of WallSectionDx)(wsString)
        End Function


        ''' <summary>
        ''' Unlike DxLinkWrapperClass.ImportProjectFromXML, this only rebuilds dictionaries. It
        ''' skips AuditAndFix and hands the project back without installing it; a Nothing result is
        ''' returned as is.
        ''' </summary>
        Public Shared Function ImportProjectFromXml(filename As String) As DeepExProject


            Dim dp As DeepExProject = DeepExProject.ImportFromXML(filename)
            If dp IsNot Nothing Then
                dp.RegenerateDictionaries()
            End If


            Return dp

        End Function

    End Class

    ''' <summary>
    ''' Converts DX objects into CalnotoCad entities. Plan views put a segment's length on x and its
    ''' width on y. Elevation views put the length on x and the depth below the top on negative y.
    ''' </summary>
    Public Class RenderDxf
        ''' <summary>
        ''' Outline of a segment in its local frame, with corners in the order (0,0), (0,y), (x,y),
        ''' (x,0). The outline is rotated by Rotation.x - 90 degrees first and only then moved to
        ''' the segment position.
        ''' </summary>
        Public Shared Function CreateWallSegmentReactor(ByRef wss As WallSegmentDx) As CalnotoCad.sReactor
            Dim pnt1 As New CalnotoCad.sVertexType(0, 0, 0)
            Dim pnt2 As New CalnotoCad.sVertexType(wss.Dimension.x, 0, 0)
            Dim pnt3 As New CalnotoCad.sVertexType(0, wss.Dimension.y, 0)
            Dim pnt4 As New CalnotoCad.sVertexType(wss.Dimension.x, wss.Dimension.y, 0)
            Dim VL As New List(Of CalnotoCad.sVertexType) From {pnt1, pnt3, pnt4, pnt2}

            Dim reactor As New CalnotoCad.sReactor(wss.Tag, VL)
            reactor.GetInternalHatch().rotateDeg(wss.Transform.Rotation.x - 90)
            reactor.GetInternalHatch().move(wss.Transform.Position.x, wss.Transform.Position.y, wss.Transform.Position.z)

            Return reactor
        End Function
        ''' <summary>
        ''' Item outline in the segment's local frame, moved only by the item's own position.
        ''' </summary>
        Public Shared Function CreateWallItemReactor(ByRef wi As WallItemDx) As CalnotoCad.sReactor
            Dim dims As Vertex = wi.GetDimensions
            Dim pnt1 As New CalnotoCad.sVertexType(0, 0, 0)
            Dim pnt2 As New CalnotoCad.sVertexType(dims.x, 0, 0)
            Dim pnt3 As New CalnotoCad.sVertexType(0, dims.y, 0)
            Dim pnt4 As New CalnotoCad.sVertexType(dims.x, dims.y, 0)
            Dim VL As New List(Of CalnotoCad.sVertexType) From {pnt1, pnt3, pnt4, pnt2}

            Dim reactor As New CalnotoCad.sReactor(wi.Tag, VL)
            reactor.GetInternalHatch.move(wi.Transform.Position.x, wi.Transform.Position.y, wi.Transform.Position.z)

            Return reactor
        End Function
        ''' <summary>
        ''' Places the segment-local item outline in world space. It applies the segment's rotation
        ''' and then its position, the same two steps CreateWallSegmentReactor uses.
        ''' </summary>
        Public Shared Function CreateWallItemReactorWorld(ByRef wi As WallItemDx, ByRef wss As WallSegmentDx) As CalnotoCad.sReactor

            Dim reactor As CalnotoCad.sReactor = CreateWallItemReactor(wi)
            reactor.GetInternalHatch().rotateDeg(wss.Transform.Rotation.x - 90)
            reactor.GetInternalHatch().move(wss.Transform.Position.x, wss.Transform.Position.y, wss.Transform.Position.z)
            Return reactor
        End Function

        ''' <summary>
        ''' Plan drawing of a wall segment. With useSingleSection, the first item's section is
        ''' repeated along the axis. Otherwise each item is drawn at its own position, an item with
        ''' no section shows as a color-6 rectangle with both diagonals, and optional labels and
        ''' connection lines are added.
        ''' </summary>
        Public Shared Function RenderWallSegmentBlock(ByRef wss As WallSegmentDx, ByVal renderLabels As Boolean, renderConnections As Boolean, ByVal renderFrames As Boolean) As CalnotoCad.classEntitiesCollection

            Dim sb As New CalnotoCad.classEntitiesCollection
            Dim tag As String = wss.Tag
            Dim pnt1 As New CalnotoCad.sVertexType(0, 0, 0)
            Dim pnt2 As New CalnotoCad.sVertexType(wss.Dimension.x, 0, 0)
            Dim pnt3 As New CalnotoCad.sVertexType(0, wss.Dimension.y, 0)
            Dim pnt4 As New CalnotoCad.sVertexType(wss.Dimension.x, wss.Dimension.y, 0)
            Dim axisMainLine As New CalnotoCad.slineType(pnt1, pnt2, "0", "ByLayer")
            If renderFrames Then

                Dim pl As New CalnotoCad.sPolylineType() With {
                        .closed = True,
                        .color = 1}
                pl.addVertex(pnt1)
                pl.addVertex(pnt3)
                pl.addVertex(pnt4)
                pl.addVertex(pnt2)
                sb.addPolyline(pl)

            End If

            ' Only ItemList(0) is drawn in single-section mode, repeated along the segment axis.
            If wss.useSingleSection Then

                Dim dimension As Double = pnt1.distanceToVertex(pnt2)
                If wss.ItemList.Count > 0 Then
                    Dim thatItem As WallItemDx = wss.ItemList(0)
                    Dim WSec As WallSectionDx = thatItem.GetWallSection()
                    If WSec IsNot Nothing Then

                        'MAIN PILE
                        Dim length As Double = thatItem.GetDimensions.x
                        Dim alternateState As Boolean = False
                        ' The copy count comes from the segment length over the item width, with
                        ' the Double bound rounded to Integer for the loop. Example: length 10 and
                        ' width 3 give 3.33 - 1 = 2.33, which rounds to 2. That places copies at x
                        ' 0, 3 and 6.
                        For i As Integer = 0 To dimension / length - 1
                            ' getPointAtDistanceFraction takes i times the width over the length,
                            ' a fraction of the axis measured from its start: 0, 0.3 and 0.6 in
                            ' the example above.
                            Dim pnt As CalnotoCad.sVertexType = axisMainLine.getPointAtDistanceFraction(i * length / dimension)
                            If renderFrames Then
                                Dim pnt5 As New CalnotoCad.sVertexType(pnt.x, wss.Dimension.y, 0)
                                Dim axisVerticalLine As New CalnotoCad.slineType(pnt, pnt5, "0", "ByLayer") With {.color = 5}
                                sb.addLine(axisVerticalLine)
                            End If
                            ' Each copy takes the opposite alternate state from the one before,
                            ' starting with the normal form.
                            Dim wiSb As CalnotoCad.sSimpleBlock = RenderWallItem(wss.ItemList(0), pnt, alternateState, renderFrames)
                            sb.addSimpleBlock(wiSb)
                            alternateState = Not alternateState
                        Next

                    End If
                End If

            Else
                Dim alternateState As Boolean = False

                For Each WIT As WallItemDx In wss.ItemList

                    Dim WSE_TEMPLATE As WallSectionDx = WIT.GetWallSection()


                    Dim wiSb As CalnotoCad.sSimpleBlock
                    ' Items whose section resolves are drawn at their own x and y; the others get
                    ' the fallback rectangle built from the item's own Dimension.
                    If WSE_TEMPLATE IsNot Nothing Then
                        Dim insPt As New CalnotoCad.sVertexType(WIT.Transform.Position.x, WIT.Transform.Position.y, 0)
                        wiSb = RenderWallItem(WIT, insPt, False, renderFrames)
                    Else
                        wiSb = New CalnotoCad.sSimpleBlock("0", "ByLayer")

                        Dim rec As CalnotoCad.sPolylineType = wiSb.addRectangle(WIT.Transform.Position.x, WIT.Transform.Position.y, WIT.Dimension.x, WIT.Dimension.y, "0")
                        rec.color = 6
                        Dim l1 As New CalnotoCad.slineType(WIT.Transform.Position.x, WIT.Transform.Position.y, WIT.Transform.Position.x + WIT.Dimension.x, WIT.Transform.Position.y + WIT.Dimension.y, "0", "ByLayer")
                        l1.color = 6
                        l1.lineWeight = 35
                        wiSb.addEntity(l1, False)
                        Dim l2 As New CalnotoCad.slineType(WIT.Transform.Position.x + WIT.Dimension.x, WIT.Transform.Position.y, WIT.Transform.Position.x, WIT.Transform.Position.y + WIT.Dimension.y, "0", "ByLayer")
                        l2.color = 6
                        l2.lineWeight = 35
                        wiSb.addEntity(l2, False)

                    End If
                    sb.addSimpleBlock(wiSb)

                    alternateState = Not alternateState
                    ' Labels sit 0.4 along and 0.1 across from the item's corner, rotated 90
                    ' degrees, with height 0.3 and color 124.
                    If renderLabels Then
                        Dim t1 As New CalnotoCad.sTextType(WIT.Name, WIT.Transform.Position.x + 0.4, WIT.Transform.Position.y + 0.1, 0.3, 90, "0", "ByLayer")
                        t1.color = 124
                        wiSb.addEntity(t1, False)
                    End If
                    If renderConnections Then
                        'we're gonna do this via the  related items.
                        If WIT.isRelativeTo = 0 Then

                            Dim l1 As New CalnotoCad.slineType(0, wss.Dimension.y / 2, WIT.Transform.Position.x + WIT.Dimension.x / 2, WIT.Transform.Position.y + WIT.Dimension.y / 2, "0", "ByLayer")
                            l1.color = 3
                            wiSb.addEntity(l1, False)
                        ElseIf WIT.isRelativeTo = 1 Then
                            Dim l1 As New CalnotoCad.slineType(wss.Dimension.x, wss.Dimension.y / 2, WIT.Transform.Position.x + WIT.Dimension.x / 2, WIT.Transform.Position.y + WIT.Dimension.y / 2, "0", "ByLayer")
                            l1.color = 1
                            wiSb.addEntity(l1, False)
                        Else
                            Dim relativeItem As WallItemDx = wss.GetItemByTag(WIT.RelativeItemTag)
                            If relativeItem IsNot Nothing Then
                                Dim l1 As New CalnotoCad.slineType(relativeItem.Transform.Position.x + relativeItem.Dimension.x / 2, relativeItem.Transform.Position.y + relativeItem.Dimension.y / 2, WIT.Transform.Position.x + WIT.Dimension.x / 2, WIT.Transform.Position.y + WIT.Dimension.y / 2, "0", "ByLayer")
                                l1.color = 5
                                wiSb.addEntity(l1, False)
                            End If
                        End If
                    End If

                Next
            End If
            Return sb

        End Function
        ''' <summary>
        ''' Elevation drawing of a wall segment. The frame runs from y 0 down to -Dimension.z, and
        ''' items are placed at (x, z) and drawn downward. Bracing lines, marks at minElevation and
        ''' maxElevation to the left of the wall, and an elevation scale follow. rectCUTS is handed
        ''' to every item so their lines are split where they meet those rectangles.
        ''' </summary>
        Public Shared Function RenderWallSegmentVerticalBlock(ByRef wss As WallSegmentDx, ByVal renderLabels As Boolean, renderConnections As Boolean, ByVal renderFrames As Boolean, ByVal renderSupports As Boolean, ByVal minElevation As Double, ByVal maxElevation As Double, ByRef rectCUTS As List(Of Object)) As CalnotoCad.classEntitiesCollection

            Dim sb As New CalnotoCad.classEntitiesCollection
            Dim tag As String = wss.Tag
            ' The segment's depth. Items whose own Dimension.z is negative use it as their drawn
            ' length.
            Dim width As Double = wss.Dimension.z
            Dim pnt1 As New CalnotoCad.sVertexType(0, 0, 0)
            Dim pnt2 As New CalnotoCad.sVertexType(wss.Dimension.x, 0, 0)
            Dim pnt3 As New CalnotoCad.sVertexType(0, -wss.Dimension.z, 0)
            Dim pnt4 As New CalnotoCad.sVertexType(wss.Dimension.x, -wss.Dimension.z, 0)
            Dim axisMainLine As New CalnotoCad.slineType(pnt1, pnt2, "0", "ByLayer")
            Dim pl As New CalnotoCad.sPolylineType() With {
                   .closed = True,
                   .color = 8}
            If renderFrames Then
                pl.addVertex(pnt1)
                pl.addVertex(pnt3)
                pl.addVertex(pnt4)
                pl.addVertex(pnt2)
                sb.addPolyline(pl)
            End If

            If wss.useSingleSection Then

                If wss.ItemList.Count > 0 Then
                    Dim dimension As Double = pnt1.distanceToVertex(pnt2)
                    Dim WSec As WallSectionDx = wss.ItemList(0).GetWallSection()
                    If WSec IsNot Nothing Then

                        'MAIN PILE
                        Dim length As Double = WSec.GetWallItem(0).GetTemplate().Dimension.x
                        Dim alternateState As Boolean = False
                        ' The bound has no - 1 here, so this gives one more copy than the plan
                        ' view for the same numbers. Length 10 over width 3 gives 3.33, which
                        ' rounds to 3, so copies sit at x 0, 3, 6 and 9.
                        For i As Integer = 0 To dimension / length
                            Dim pnt As CalnotoCad.sVertexType = axisMainLine.getPointAtDistanceFraction(i * length / dimension)
                            Dim axisVerticalLine As New CalnotoCad.slineType(pnt, New CalnotoCad.sVertexType(pnt.x, -wss.Dimension.z, 0), "0", "ByLayer") With {.color = 5}
                            Dim wiSb As CalnotoCad.sSimpleBlock = RenderWallItemVertical(wss.ItemList(0), pnt, alternateState, renderFrames, width, rectCUTS)
                            sb.addSimpleBlock(wiSb)
                            alternateState = Not alternateState
                        Next

                    End If
                End If

            Else
                Dim alternateState As Boolean = False

                For Each WIT As WallItemDx In wss.ItemList
                    ' The insertion point uses the item's z position as drawing y; the frame below
                    ' spans from z - dims.z up to z.
                    Dim pntInsTemp As CalnotoCad.sVertexType = New CalnotoCad.sVertexType(WIT.Transform.Position.x, WIT.Transform.Position.z, 0)
                    Dim wiSb As CalnotoCad.sSimpleBlock = RenderWallItemVertical(WIT, pntInsTemp, alternateState, renderFrames, width, rectCUTS)
                    ' A Nothing result from RenderWallItemVertical is skipped instead of being
                    ' added.
                    If wiSb IsNot Nothing Then sb.addSimpleBlock(wiSb)

                    Dim dims As Vertex = WIT.GetDimensions

                    If renderFrames Then
                        ' Frame rectangle over the item's x extent, from z - dims.z to z, in color
                        ' 6.
                        sb.addRectangle(WIT.Transform.Position.x, WIT.Transform.Position.z - dims.z, dims.x, dims.z, "0").color = 6

                    End If

                    alternateState = Not alternateState

                Next
            End If
            ' Bracing lines are drawn in elevation: each point's x becomes drawing x and its z
            ' becomes drawing y, and each point also gets a circle of radius 0.5. Only the first
            ' point of a line gets the name label, because plo is still Nothing there.
            For Each BL As BracingLineDx In wss.BraceLineList
                Dim pl1 As New CalnotoCad.sPolylineType() With {
                       .color = 124}
                Dim plo As Vertex = Nothing
                For Each p As Vertex In BL.PointsList
                    pl1.vertex.Add(New CalnotoCad.sPolylineVertexType(p.x, p.z, p.y))
                    Dim pnt As New CalnotoCad.sVertexType(p.x, p.z, 0)
                    Dim co As New CalnotoCad.sCircleType(pnt, 0.5) With {.color = 6}
                    sb.addEntity(co)

                    If renderLabels Then
                        If plo Is Nothing Then


                            Dim labelPoint As CalnotoCad.sTextType = New CalnotoCad.sTextType(BL.Name, p.x, p.z + 0.1, 0.3, 0, "0", "ByLayer") With {.color = 124}
                            sb.addEntity(labelPoint)

                        End If
                    End If
                    If plo IsNot Nothing Then
                        Dim l As New CalnotoCad.slineType(plo.x, plo.z, p.x, p.z, "0", "ByLayer") With {.color = 124}

                    End If
                    plo = p
                Next

                plo = Nothing
                sb.addEntity(pl1)
            Next

            ' Short marks from x -6 to -1 at minElevation and maxElevation on the labels layer.
            ' These values are drawn as given, while the frame starts at y 0.
            Dim l1 As New CalnotoCad.slineType(pnt1.x - 6, minElevation, pnt1.x - 1, minElevation, RenderDxf.LayerNames.LayerLabels, 1)
            Dim l2 As New CalnotoCad.slineType(pnt1.x - 6, maxElevation, pnt1.x - 1, maxElevation, RenderDxf.LayerNames.LayerLabels, 1)
            sb.addEntity(l1)
            sb.addEntity(l2)

            ' Scale from the wall top at y 0 down to -Dimension.z, placed at x -5 with text height
            ' 1 and style 0.
            sb.addEntity(renderElevationAxis(New CalnotoCad.sVertexType(pnt1.x - 5, pnt1.y, 0), pnt1.y, pnt3.y, 1, RenderDxf.LayerNames.LayerLabels, 0))

            Return sb

        End Function

        ''' <summary>
        ''' Plan drawing of one template at insPt, added into the caller's sb. Concrete, rebars,
        ''' beams, lagging and sheet piles are drawn in that order, each offset by its own
        ''' transform. When the template uses an alternate offset and isAlternate is set, insPt.y is
        ''' shifted first. Because insPt is ByRef, the caller's point keeps that shift afterwards.
        ''' </summary>
        Public Shared Function RenderWallTemplate(ByRef sb As CalnotoCad.sSimpleBlock, ByRef wt As WallTemplateDx, ByRef insPt As CalnotoCad.sVertexType, ByVal isAlternate As Boolean, ByVal fl_renderFrames As Boolean) As Object
            If wt.AlternateUsesOffset And isAlternate Then
                insPt.y += wt.AlternateOffset
            End If

            Dim listConcs As List(Of ConcreteTypeDx) = wt.Components.GetConcretes()
            For Each concrete As ConcreteTypeDx In listConcs
                Select Case concrete.Type
                    ' Concrete of type 4 is a circle of diameter H at its transform. Type 0 is a
                    ' Bf by H rectangle at insPt, without the transform. Other types are not
                    ' drawn.
                    Case 4
                        Dim c As New CalnotoCad.sCircleType(New CalnotoCad.sVertexType(insPt.x + concrete.Transform.Position.x, insPt.y + concrete.Transform.Position.y, 0), concrete.H / 2) With {.layer = "CONC"}
                        sb.addEntity(c, False)

                    Case 0
                        sb.addRectangle(insPt.x, insPt.y, concrete.Bf, concrete.H, "0")

                End Select


            Next
            Dim listRC As List(Of RebarCollectionDx) = wt.Components.GetRebars()
            'rebar Collection have a collection of rebars
            For Each RC As RebarCollectionDx In listRC
                For Each r As RebarPositionedDx In RC.RebarItems
                    ' Rebar centers add the collection's position and the bar's own position to
                    ' insPt; the radius is half the diameter.
                    Dim CR As New CalnotoCad.sCircleType(New CalnotoCad.sVertexType(insPt.x + RC.Transform.Position.x + r.Position.x, insPt.y + RC.Transform.Position.y + r.Position.y, 0), r.Diameter / 2) With {.layer = "CONC"}

                    sb.addEntity(CR, False)
                Next

            Next
            Dim listBeams As List(Of BeamTypeDx) = wt.Components.GetBeams()
            For Each b As BeamTypeDx In listBeams
                Dim section As BeamSectionDx = b.GetSection()
                Dim sbA As New CalnotoCad.sVertexType(insPt.x + b.Transform.Position.x, insPt.y + b.Transform.Position.y, 0)
                ' Beam cross-sections are drawn by renderBeam at rotation 0 on layer BEAM, then
                ' copied into sb entity by entity.
                Dim preSb As CalnotoCad.sSimpleBlock = renderBeam(section.Type, section.H, section.Bf, section.Tf, section.Tw, section.Tp, sbA, 0, "BEAM")
                For Each it As CalnotoCad.sEntityGeneric In preSb.entities
                    sb.addEntity(it, False)
                Next

            Next
            Dim listLagging As List(Of LaggingTypeDx) = wt.Components.GetLaggings()
            For Each l As LaggingTypeDx In listLagging
                If l.Type = 0 Then
                    ' Lagging of type 0 is a Length by Thickness rectangle centered on the
                    ' template's mid-width, with its transform y subtracted. Example: template y
                    ' 1.0, thickness 0.1 and position y 0 put the rectangle's bottom at insPt.y +
                    ' 0.45.
                    sb.addRectangle(insPt.x + l.Transform.Position.x, insPt.y - l.Transform.Position.y + wt.Dimension.y / 2 - l.Thickness / 2, l.Length, l.Thickness, "0")

                End If
            Next
            Dim ListSheets As List(Of SheetTypeDx) = wt.Components.GetSheetPiles()
            ' Sheet piles alternate among themselves starting from the template's state, so two
            ' sheets in one template are drawn in opposite orientations.
            Dim isAlternateSheet As Boolean = isAlternate

            For Each it As SheetTypeDx In ListSheets
                Dim startVert As New CalnotoCad.sVertexType(insPt.x, insPt.y + wt.Dimension.y / 2, 0)
                Dim preSbSheet As CalnotoCad.sSimpleBlock = renderSheetPile(it, startVert, isAlternateSheet)
                For Each entity As CalnotoCad.sEntityGeneric In preSbSheet.entities
                    sb.addEntity(entity, False)
                Next
                isAlternateSheet = Not isAlternateSheet

            Next
            If fl_renderFrames Then

                ' Frame mode marks the template's reference point with a circle whose radius is a
                ' tenth of the template width.
                Dim pnt As New CalnotoCad.sCircleType(New CalnotoCad.sVertexType(insPt.x + wt.ReferencePoint.x, insPt.y + wt.ReferencePoint.y, 0), wt.Dimension.y / 10) With {.color = 6}

                sb.addEntity(pnt, False)
            End If

        End Function

        ''' <summary>
        ''' Plan drawing of one item. A negative SingleTemplateIndex draws the whole section;
        ''' otherwise only the template of the section item at that index is drawn. Items in
        ''' WallType 8 sections are drawn with isAlternate False, whatever the flags say.
        ''' </summary>
        Public Shared Function RenderWallItem(ByRef item As WallItemDx, ByRef insPt As CalnotoCad.sVertexType, ByVal forceAlternate As Boolean, ByVal fl_renderFrames As Boolean) As CalnotoCad.sSimpleBlock

            Dim isAlternate As Boolean = item.isAlternate Or forceAlternate
            If item.GetWallSection().WallType = 8 Then isAlternate = False
            Dim sb As CalnotoCad.sSimpleBlock
            If item.SingleTemplateIndex < 0 Then

                sb = RenderWallSection(item.GetWallSection(), insPt, isAlternate, fl_renderFrames)
            Else

                sb = New CalnotoCad.sSimpleBlock("0", "ByLayer")

                RenderWallTemplate(sb, item.GetWallSection().GetWallItem(item.SingleTemplateIndex).GetTemplate(), insPt, isAlternate, fl_renderFrames)

            End If
            Return sb


        End Function

        ''' <summary>
        ''' Draws every template of a section, each at insPttt plus its item's position; a Nothing
        ''' section returns an empty block. Each item gets a new point, so an alternate offset
        ''' applied inside RenderWallTemplate does not carry over to the next item or back to
        ''' insPttt.
        ''' </summary>
        Public Shared Function RenderWallSection(ByRef ws As WallSectionDx, ByRef insPttt As CalnotoCad.sVertexType, ByVal isAlternate As Boolean, ByVal fl_renderFrames As Boolean) As CalnotoCad.sSimpleBlock


            Dim sb As New CalnotoCad.sSimpleBlock("0", "ByLayer")

            If ws IsNot Nothing Then


                For j As Integer = 0 To ws.WallItems.Count - 1


                    Dim item As WallSectionItemDx = ws.WallItems(j)



                    Dim w As WallTemplateDx

                    w = item.GetTemplate()

                    Dim insptItem As New CalnotoCad.sVertexType(insPttt.x + item.Transform.Position.x, insPttt.y + item.Transform.Position.y, insPttt.z + item.Transform.Position.z)
                    RenderWallTemplate(sb, w, insptItem, isAlternate, fl_renderFrames)

                Next
            End If
            Return sb

        End Function

        ''' <summary>
        ''' Cross-section of a beam section at startPnt. l1 is the depth axis from -D/2 to +D/2
        ''' along the rotation, and l2 is a line bf wide across it at one end. Most types are built
        ''' from parallel offsets of these two lines, trimmed against each other with
        ''' calcExtendtoMeetLines. Type 1 uses two circles, and any other type returns an empty
        ''' block.
        ''' </summary>
        Friend Shared Function renderBeam(type As Integer, D As Double, bf As Double, tf As Double, tw As Double, tp As Double, startPnt As CalnotoCad.sVertexType, rotation As Double, layerName As String) As CalnotoCad.sSimpleBlock
            Dim sb As New CalnotoCad.sSimpleBlock("0", "ByLayer")
            Dim v1b As CalnotoCad.sVertexType = startPnt.themA_deg(rotation, -D / 2)
            Dim v2b As CalnotoCad.sVertexType = startPnt.themA_deg(rotation, D / 2)
            Dim v1a As CalnotoCad.sVertexType = v1b.themA_deg(rotation - 90, bf / 2)
            Dim v2a As CalnotoCad.sVertexType = v1b.themA_deg(rotation + 90, bf / 2)
            '   A = Bf, B = D
            Dim l1 As New CalnotoCad.slineType(v1b, v2b, "0", "ByLayer") With {.layer = layerName}
            Dim l2 As New CalnotoCad.slineType(v2a, v1a, "0", "ByLayer") With {.layer = layerName}
            Dim drawSection As Boolean = True
            Select Case type
                ' Type 0: full-width lines at the two ends (offsets 0 and D), inner faces at tf
                ' and D - tf, and a central part tw thick around the axis. Each segment is trimmed
                ' to meet its neighbors.
                Case 0

                    Dim l2dBack As CalnotoCad.slineType = l2.calcOffset(D)
                    Dim l2dMidConnector As CalnotoCad.slineType = l2.calcOffset(D - tf)
                    Dim l2dMidConnector2 As CalnotoCad.slineType = l2.calcOffset(tf)
                    Dim l1dRight As CalnotoCad.slineType = l1.calcOffset(tw / 2)
                    Dim l1dleft As CalnotoCad.slineType = l1.calcOffset(-tw / 2)
                    Dim l1dRightExternal As CalnotoCad.slineType = l1.calcOffset(bf / 2)
                    Dim l1dLeftExternal As CalnotoCad.slineType = l1.calcOffset(-bf / 2)
                    sb.addEntity(l2, False)
                    sb.addEntity(l2dBack, False)
                    sb.addEntity(l1dRight.calcExtendtoMeetLines(l2dMidConnector, l2dMidConnector2), False)
                    sb.addEntity(l1dleft.calcExtendtoMeetLines(l2dMidConnector, l2dMidConnector2), False)
                    sb.addEntity(l2dMidConnector.calcExtendtoMeetLines(l1dLeftExternal, l1dleft), False)
                    sb.addEntity(l2dMidConnector.calcExtendtoMeetLines(l1dRightExternal, l1dRight), False)
                    sb.addEntity(l2dMidConnector2.calcExtendtoMeetLines(l1dLeftExternal, l1dleft), False)
                    sb.addEntity(l2dMidConnector2.calcExtendtoMeetLines(l1dRightExternal, l1dRight), False)
                    sb.addEntity(l1dLeftExternal.calcExtendtoMeetLines(l2, l2dMidConnector2), False)
                    sb.addEntity(l1dLeftExternal.calcExtendtoMeetLines(l2dMidConnector, l2dBack), False)
                    sb.addEntity(l1dRightExternal.calcExtendtoMeetLines(l2, l2dMidConnector2), False)
                    sb.addEntity(l1dRightExternal.calcExtendtoMeetLines(l2dMidConnector, l2dBack), False)
                ' Type 1: two concentric circles with outer radius D/2 and inner radius D/2 - tp.
                ' Example: D 0.3 and tp 0.01 give radii 0.15 and 0.14.
                Case 1
                    Dim c1 As New CalnotoCad.sCircleType(startPnt, D / 2) With {.layer = layerName}

                    Dim c2 As New CalnotoCad.sCircleType(startPnt, D / 2 - tp) With {.layer = layerName}
                    sb.addEntity(c1, False)
                    sb.addEntity(c2, False)

                ' Type 2: an outer outline of width bf and depth D, and an inner outline tw inside
                ' it on every side, trimmed to meet.
                Case 2

                    Dim l3 As CalnotoCad.slineType = l2.calcOffset(D)
                    Dim l4 As CalnotoCad.slineType = l2.calcOffset(D - tw)
                    Dim l5 As CalnotoCad.slineType = l2.calcOffset(tw)
                    Dim l1dRight As CalnotoCad.slineType = l1.calcOffset(bf / 2)
                    Dim l1dleft As CalnotoCad.slineType = l1.calcOffset(-bf / 2)
                    Dim l1dRight2 As CalnotoCad.slineType = l1.calcOffset(bf / 2 - tw)
                    Dim l1dleft2 As CalnotoCad.slineType = l1.calcOffset(-bf / 2 + tw)
                    sb.addEntity(l2, False)
                    sb.addEntity(l3, False)

                    sb.addEntity(l1dRight, False)
                    sb.addEntity(l1dleft, False)

                    sb.addEntity(l1dRight2.calcExtendtoMeetLines(l4, l5), False)
                    sb.addEntity(l1dleft2.calcExtendtoMeetLines(l4, l5), False)
                    sb.addEntity(l4.calcExtendtoMeetLines(l1dleft2, l1dRight2), False)
                    sb.addEntity(l5.calcExtendtoMeetLines(l1dleft2, l1dRight2), False)
                ' Type 3 uses one side of the axis only. l2P runs from one width edge to the axis,
                ' its offsets at tf, D and D - tf close the outline, and a single line sits tw in
                ' from the outer edge.
                Case 3

                    Dim l2P As New CalnotoCad.slineType(v2a, v1b, "0", "ByLayer") With {.layer = layerName}
                    Dim l1dRight As CalnotoCad.slineType = l1.calcOffset(bf / 2)
                    Dim l1dleft As CalnotoCad.slineType = l1dRight.calcOffset(-tw)

                    Dim l2dRight As CalnotoCad.slineType = l2P.calcOffset(tf)
                    Dim l2dLeft As CalnotoCad.slineType = l2P.calcOffset(D)

                    Dim l1dRightBack As CalnotoCad.slineType = l2dRight.calcOffset(D - 2 * tf)
                    sb.addEntity(l2P, False)
                    sb.addEntity(l1dRight, False)
                    sb.addEntity(l1.calcExtendtoMeetLines(l2dLeft, l1dRightBack), False)
                    sb.addEntity(l1.calcExtendtoMeetLines(l2dRight, l2P), False)
                    sb.addEntity(l1dleft.calcExtendtoMeetLines(l2dRight, l1dRightBack), False)
                    sb.addEntity(l2dRight.calcExtendtoMeetLines(l1dleft, l1), False)
                    sb.addEntity(l2dLeft, False)
                    sb.addEntity(l1dRightBack.calcExtendtoMeetLines(l1dleft, l1), False)

            End Select

            Return sb


        End Function

        ''' <summary>
        ''' Draws a sheet pile from its custom profile polyline, or nothing when HasPolyline is
        ''' False. Profile x becomes drawing y and profile y becomes drawing x. The normal form
        ''' negates the new y; the alternate form keeps it and flips each bulge sign so the arcs
        ''' curve the right way in the mirrored shape. Example: vertex (0.2, 0.1) at insert (5, 0)
        ''' gives (5.1, -0.2) normally and (5.1, 0.2) alternated.
        ''' </summary>
        Friend Shared Function renderSheetPile(ByRef sheet As SheetTypeDx, ByRef insertPnt As CalnotoCad.sVertexType, ByVal isAlternate As Boolean) As CalnotoCad.sSimpleBlock
            Dim sb As New CalnotoCad.sSimpleBlock("0", "ByLayer")
            If sheet.HasPolyline Then

                Dim polylineprofile As Polyline3D = sheet.CustomGeneratorLine
                Dim plSheetPile As New CalnotoCad.sPolylineType()

                For Each vertex As PolylineVertexDx In polylineprofile.VertexList

                    If (isAlternate) Then
                        Dim offsetvertex As New CalnotoCad.sPolylineVertexType() With {
                       .x = vertex.y + insertPnt.x,
                       .y = vertex.x + insertPnt.y,
                       .bulge = -vertex.GetBulge
                   }
                        offsetvertex.x += sheet.Transform.Position.x
                        offsetvertex.y += sheet.Transform.Position.y

                        plSheetPile.addVertex(offsetvertex)
                    Else
                        Dim offsetvertex As New CalnotoCad.sPolylineVertexType() With {
                            .x = vertex.y + insertPnt.x,
                            .y = -vertex.x + insertPnt.y,
                            .bulge = vertex.GetBulge
                        }
                        offsetvertex.x += sheet.Transform.Position.x
                        offsetvertex.y += sheet.Transform.Position.y
                        plSheetPile.addVertex(offsetvertex)
                    End If
                Next

                plSheetPile.closed = True

                sb.addEntity(plSheetPile, False)
            End If
            Return sb

        End Function
        ''' <summary>
        ''' Full sheet-pile drawing chosen by Shape (Z, U or A), with sizes taken from the design
        ''' section's unit system and isAlternate mirroring the shape. A Z pile with a DXF file
        ''' named after its Designation under TXTdata\SheetPileDXF is imported as a block. That
        ''' block is placed as a reference in the project's own entities, not in the returned block,
        ''' which then stays empty.
        ''' </summary>
        Friend Shared Function renderSheetPileFull(ByRef parentDS As CalnotoCad.encapDesignSection, ByRef sheet As SheetTypeDx, ByRef insertPnt As CalnotoCad.sVertexType, ByVal isAlternate As Boolean) As CalnotoCad.sSimpleBlock
            Dim sb As New CalnotoCad.sSimpleBlock("0", "ByLayer")
            Dim layerName As String = "WALLS"
            Dim d As Double = sheet.h
            Dim b As Double = sheet.b
            Dim a As Double = sheet.Alpha
            Dim tf As Double = sheet.Tf
            Dim ttw As Double = sheet.Tw
            Dim typ As String = sheet.Shape
            Dim part0, part1 As CalnotoCad.sVertexType
            Dim IUS As Integer = parentDS.getUnitSystem()
            Dim unit_Siz2016, ds As Double
            ' Unit system 1 takes the first pair of constants and any other value the second.
            ' unit_Siz2016 offsets the dimension lines from the pile edges, and ds scales the lock
            ' outlines and imported blocks.
            If IUS = 1 Then
                unit_Siz2016 = 0.283
                ds = 0.083333333333
            Else
                unit_Siz2016 = 0.0862584
                ds = 0.0254
            End If
            Select Case typ
                ' Z shape: the pile spans from part0 to part1 across b, with its middle line
                ' through mp at angle -a.
                Case "Z"
                    Dim mp As New CalnotoCad.sVertexType(insertPnt.x, insertPnt.y + b / 2, 0)
                    Dim axis0_1, axis1_1, axisdem0_1, axisdem1_1, slope0_1, linearOffset, subAxis0_1 As CalnotoCad.slineType

                    Dim scaleYfile As Double = 1
                    Dim exploded As Boolean = False
                    Dim blockNamesheetPile As String = sheet.Designation
                    Dim fullBlockFileName As String = parentDS.getParentDirectory() + "TXTdata\SheetPileDXF\" + blockNamesheetPile + ".dxf"
                    ' When the file exists, it is imported under the Designation name and exploded
                    ' is set, which switches to the block reference path below.
                    If IO.File.Exists(fullBlockFileName) Then
                        Dim dxfReader As New CalnotoCad.netDXF_IO
                        dxfReader.importAsBlock(parentDS.arrayRefs.rDrState.getProject(), fullBlockFileName, blockNamesheetPile)
                        exploded = True
                    End If

                    ' The normal form puts part0 on the +x side at insertPnt.y and part1 on the -x
                    ' side at insertPnt.y + b. The alternate form swaps the x sides, negates a and
                    ' mirrors the block scale with scaleYfile -1.
                    If Not isAlternate Then


                        part0 = New CalnotoCad.sVertexType(insertPnt.x + d / 2, insertPnt.y, 0)
                        part1 = New CalnotoCad.sVertexType(insertPnt.x - d / 2, insertPnt.y + b, 0)
                        axis1_1 = New CalnotoCad.slineType(part0.x, part0.y + b / 2, part0.x, part0.y, layerName, "ByLayer")
                        axis0_1 = New CalnotoCad.slineType(part1.x, part1.y - b / 2, part1.x, part1.y, layerName, "ByLayer")
                        axisdem1_1 = New CalnotoCad.slineType(part0.x, part0.y + unit_Siz2016, part1.x, part0.y + unit_Siz2016, "0", "ByLayer")
                        axisdem0_1 = New CalnotoCad.slineType(part0.x, part1.y - unit_Siz2016, part1.x, part1.y - unit_Siz2016, "0", "ByLayer")
                        slope0_1 = New CalnotoCad.slineType(mp.themA_deg(-a, d), mp.themA_deg(-180 - a, d), "0", "ByLayer")

                        ' The two faces around the middle line are offsets of slope0_1: at -1.5
                        ' and -0.5 times tw in the normal form, and at +0.5 and +1.5 in the
                        ' alternate form.
                        linearOffset = slope0_1.calcOffset(-ttw * 1.5)
                        subAxis0_1 = slope0_1.calcOffset(-ttw * 0.5)
                    Else


                        part0 = New CalnotoCad.sVertexType(insertPnt.x - d / 2, insertPnt.y, 0)
                        part1 = New CalnotoCad.sVertexType(insertPnt.x + d / 2, insertPnt.y + b, 0)
                        scaleYfile = -1
                        a = -a
                        axis0_1 = New CalnotoCad.slineType(part0.x, part0.y, part0.x, part0.y + b / 2, layerName, "ByLayer")
                        axis1_1 = New CalnotoCad.slineType(part1.x, part1.y, part1.x, part1.y - b / 2, layerName, "ByLayer")
                        axisdem0_1 = New CalnotoCad.slineType(part0.x, part0.y + unit_Siz2016, part1.x, part0.y + unit_Siz2016, "0", "ByLayer")
                        axisdem1_1 = New CalnotoCad.slineType(part0.x, part1.y - unit_Siz2016, part1.x, part1.y - unit_Siz2016, "0", "ByLayer")
                        slope0_1 = New CalnotoCad.slineType(mp.themA_deg(-a, d), mp.themA_deg(-180 - a, d), "0", "ByLayer")

                        linearOffset = slope0_1.calcOffset(ttw * 0.5)
                        subAxis0_1 = slope0_1.calcOffset(ttw * 1.5)
                    End If
                    ' Block path: a reference at part0 scaled by ds, mirrored along x when
                    ' alternated.
                    If exploded Then

                        Dim bRef1 As New CalnotoCad.sBlockReference With {
                            .blockName = blockNamesheetPile,
                            .position = part0,
                            .scale = New CalnotoCad.sVertexType(ds * scaleYfile, ds, 0)
                        }

                        bRef1.blockName = blockNamesheetPile

                        parentDS.arrayRefs.rDrState.getProject().entities.addBlockRef(bRef1)
                    Else
                        ' Drawn path: lines tf thick are offset from the end axes and trimmed
                        ' against the dimension lines and the middle faces. The trimmed ends
                        ' become the attachment points for the two locks.
                        Dim sl_up_0 As CalnotoCad.slineType = axis0_1.calcOffset(tf)
                        Dim sl_up_1 As CalnotoCad.slineType = axis1_1.calcOffset(tf)

                        Dim intPt_0_0 As CalnotoCad.slineType = axis0_1.calcExtendtoMeetLines(axisdem0_1, subAxis0_1)
                        Dim intPt_0_1 As CalnotoCad.slineType = axis1_1.calcExtendtoMeetLines(linearOffset, axisdem1_1)

                        Dim intPt_1_0 As CalnotoCad.slineType = sl_up_0.calcExtendtoMeetLines(axisdem0_1, linearOffset)
                        Dim intPt_1_1 As CalnotoCad.slineType = sl_up_1.calcExtendtoMeetLines(axisdem1_1, subAxis0_1)

                        Dim pt0, pt1, pt2, pt3 As CalnotoCad.sVertexType
                        ' The alternate form swaps which trimmed ends feed the start and end
                        ' locks, matching the swapped part0 and part1.
                        If Not isAlternate Then
                            pt0 = intPt_0_0.vertex(0)
                            pt1 = intPt_1_0.vertex(0)
                            pt2 = intPt_0_1.vertex(1)
                            pt3 = intPt_1_1.vertex(0)
                        Else
                            pt2 = intPt_0_0.vertex(0)
                            pt3 = intPt_1_0.vertex(0)
                            pt0 = intPt_0_1.vertex(1)
                            pt1 = intPt_1_1.vertex(0)

                        End If

                        Dim sheetName As String = sheet.Interlock
                        ' renderLock builds the start and end lock outlines. The trimmed points
                        ' are then appended around them, with the end lock's vertices inserted
                        ' between two pairs, to form one closed polyline.
                        Dim plSheetPile_0 As CalnotoCad.sPolylineType = CalnotoCad.encapWall.renderLock(sheetName & "_START", part0, pt2, pt3, ds * scaleYfile * -1, ds)
                        Dim plSheetPile_1 As CalnotoCad.sPolylineType = CalnotoCad.encapWall.renderLock(sheetName & "_END", part1, pt0, pt1, ds * scaleYfile, ds)
                        If Not isAlternate Then
                            plSheetPile_0.addVertex(intPt_1_1.vertex(1))
                            plSheetPile_0.addVertex(intPt_0_0.vertex(1))

                            plSheetPile_0.addVertexArray(plSheetPile_1.vertex)
                            plSheetPile_0.addVertex(intPt_1_0.vertex(1))
                            plSheetPile_0.addVertex(intPt_0_1.vertex(0))

                        Else
                            plSheetPile_0.addVertex(intPt_1_0.vertex(1))
                            plSheetPile_0.addVertex(intPt_0_1.vertex(0))

                            plSheetPile_0.addVertexArray(plSheetPile_1.vertex)

                            plSheetPile_0.addVertex(intPt_1_1.vertex(1))
                            plSheetPile_0.addVertex(intPt_0_0.vertex(1))
                        End If

                        plSheetPile_0.closed = True
                        plSheetPile_0.layer = layerName

                        sb.addEntity(plSheetPile_0, False)

                    End If

                ' U shape: A0 is the line at insertPnt across b, A1 is the back line d/2 away, and
                ' subAx is a line U_mm from A0. The two sloped sides start from part0 and part1.
                Case "U"

                    Dim mp As New CalnotoCad.sVertexType(insertPnt.x, insertPnt.y, 0)
                    Dim A0, A1, axis0_1, axis1_1 As CalnotoCad.slineType
                    Dim U_mm As Double


                    ' Same unit choice as above, adding U_mm and reassigning ds. For this shape
                    ' unit_Siz2016 is replaced by tw.
                    If IUS = 1 Then
                        U_mm = 0.08
                        ds = 0.083333333333
                    Else
                        U_mm = 0.024384
                        ds = 0.0254
                    End If
                    unit_Siz2016 = ttw
                    Dim subAx As CalnotoCad.slineType
                    Dim scaleYfile As Double = 1


                    If Not isAlternate Then
                        ' part0 and part1 sit tw in from each edge in both forms. Only the side of
                        ' A1 and subAx, the angle sign and scaleYfile change.
                        part0 = New CalnotoCad.sVertexType(insertPnt.x, insertPnt.y + unit_Siz2016, 0)
                        part1 = New CalnotoCad.sVertexType(insertPnt.x, insertPnt.y + b - unit_Siz2016, 0)
                        A0 = New CalnotoCad.slineType(insertPnt.x, insertPnt.y, insertPnt.x, insertPnt.y + b, layerName, "ByLayer")
                        A1 = New CalnotoCad.slineType(insertPnt.x - d / 2, insertPnt.y, insertPnt.x - d / 2, insertPnt.y + b, layerName, "ByLayer")
                        subAx = New CalnotoCad.slineType(insertPnt.x - U_mm, insertPnt.y, insertPnt.x - U_mm, insertPnt.y + b, "0", "ByLayer")
                    Else

                        part0 = New CalnotoCad.sVertexType(insertPnt.x, insertPnt.y + unit_Siz2016, 0)
                        part1 = New CalnotoCad.sVertexType(insertPnt.x, insertPnt.y + b - unit_Siz2016, 0)

                        scaleYfile = -1
                        a = -a
                        A0 = New CalnotoCad.slineType(insertPnt.x, insertPnt.y, insertPnt.x, insertPnt.y + b, layerName, "ByLayer")
                        A1 = New CalnotoCad.slineType(insertPnt.x + d / 2, insertPnt.y + b, insertPnt.x + d / 2, insertPnt.y, layerName, "ByLayer")
                        subAx = New CalnotoCad.slineType(insertPnt.x + U_mm, insertPnt.y, insertPnt.x + U_mm, insertPnt.y + b, layerName, "ByLayer")

                    End If
                    ' The sloped sides leave part0 at -a and part1 at -180 + a, each of length d.
                    ' They are then extended to meet A1 and subAx.
                    axis0_1 = New CalnotoCad.slineType(part0, part0.themA_deg(-a, d), layerName, "ByLayer")
                    axis1_1 = New CalnotoCad.slineType(part1, part1.themA_deg(-180 + a, d), layerName, "ByLayer")

                    Dim sl_up_0 As CalnotoCad.slineType = A1.calcOffset(ttw)
                    Dim slope0_1 As CalnotoCad.slineType = axis0_1.calcExtendtoMeetLines(A1, subAx)
                    Dim slope1_1 As CalnotoCad.slineType = axis1_1.calcExtendtoMeetLines(A1, subAx)

                    ' The inner faces lie tf inside the sloped sides; scaleYfile flips the offset
                    ' direction in the alternate form.
                    Dim sl_up_0_1 As CalnotoCad.slineType = axis0_1.calcOffset(tf * scaleYfile)
                    Dim sl_up_1_1 As CalnotoCad.slineType = axis1_1.calcOffset(-tf * scaleYfile)

                    Dim intPt_0_1 As CalnotoCad.slineType = A1.calcExtendtoMeetLines(axis0_1, axis1_1)
                    Dim intPt_0_0 As CalnotoCad.slineType = sl_up_0.calcExtendtoMeetLines(sl_up_0_1, sl_up_1_1)
                    Dim intPt_1_0 As CalnotoCad.slineType = sl_up_0_1.calcExtendtoMeetLines(sl_up_0, subAx)
                    Dim intPt_1_1 As CalnotoCad.slineType = sl_up_1_1.calcExtendtoMeetLines(sl_up_0, subAx)

                    Dim pt3_plus_1, pt0_plus_1 As CalnotoCad.sVertexType

                    Dim pt1_plus_0 As CalnotoCad.sVertexType = slope1_1.vertex(1)
                    Dim pt2_plus_1 As CalnotoCad.sVertexType = intPt_1_1.vertex(1)

                    pt0_plus_1 = slope0_1.vertex(1)
                    pt3_plus_1 = intPt_1_0.vertex(1)

                    ' Start lock at mp and end lock at mp.y + b. The start polyline is reversed,
                    ' so appending the back points and then the end lock continues in one
                    ' direction around the shape.
                    Dim plSheetPile_0 As CalnotoCad.sPolylineType = CalnotoCad.encapWall.renderLock("DHU_START", mp, pt0_plus_1, pt3_plus_1, ds * scaleYfile, ds)
                    plSheetPile_0.reverse()
                    Dim plSheetPile_1 As CalnotoCad.sPolylineType = CalnotoCad.encapWall.renderLock("DHU_END", New CalnotoCad.sVertexType(mp.x, mp.y + b, 0), pt1_plus_0, pt2_plus_1, -ds * scaleYfile, ds)

                    plSheetPile_0.addVertex(intPt_0_1.vertex(0))
                    plSheetPile_0.addVertex(intPt_0_1.vertex(1))

                    plSheetPile_0.addVertexArray(plSheetPile_1.vertex)
                    plSheetPile_0.addVertex(intPt_0_0.vertex(1))
                    plSheetPile_0.addVertex(intPt_0_0.vertex(0))

                    plSheetPile_0.closed = True
                    plSheetPile_0.layer = layerName

                    sb.addEntity(plSheetPile_0, False)

                ' Any Shape other than Z, U or A returns an empty block.
                Case "A"
                    sb.addEntity(New CalnotoCad.sTextType("Type A n/a", insertPnt.x, insertPnt.y, 0.5, 0, "0", "ByLayer"), False)

            End Select

            Return sb

        End Function

        ''' <summary>
        ''' Vertical scale at insPnt.x from maxZ down to minZ: a tick at each whole unit, a longer
        ''' tick with a number at multiples of 5, and a rotated title chosen from
        ''' Project3D.GeneralInfo.UnitSystem. Style 0 puts ticks to the right and text to the left;
        ''' style 1 reverses this, and any other style falls back to 0. Example: maxZ 0 and minZ
        ''' -12.4 give levels 0 to -12, numbered at 0, -5 and -10.
        ''' </summary>
        Public Shared Function renderElevationAxis(ByRef insPnt As CalnotoCad.sVertexType, ByVal maxZ As Double, minZ As Double, ByVal txtHt As Double, ByVal layerName As String, Optional ByVal style As Integer = 0) As CalnotoCad.sSimpleBlock
            Dim sb As New CalnotoCad.sSimpleBlock("0", "ByLayer")
            If (style < 0 Or style > 1) Then
                style = 0
            End If
            Dim maxV As Double = maxZ
            Dim minV As Double = minZ
            Dim vstart As New CalnotoCad.sVertexType(insPnt.x, maxV, 0)
            Dim vend As New CalnotoCad.sVertexType(vstart.x, minV, 0)
            Dim l0 As New CalnotoCad.slineType(vstart, vend, layerName, "ByLayer")

            Dim quotaOffset As Double = 2 * txtHt
            Dim txt As String
            Select Case MOD_3D_Project.Project3D.GeneralInfo.UnitSystem

                Case 1

                    txt = "Elevation (feet)"
                Case 2

                    txt = "Elevation (meters)"
                Case Else

                    txt = "Elevation"
            End Select
            Select Case style
                Case 0


                    sb.addEntity(l0.calcOffset(-quotaOffset * 0.15), False)
                    ' CInt rounds both ends. With Step -1 the loop runs from top to bottom, and
                    ' when maxZ is below minZ it runs no times.
                    For lev As Integer = CInt(vstart.y) To CInt(vend.y) Step -1
                        Dim currentOffset As Double
                        ' Mod keeps the sign, so -5 and -10 give 0 and get numbers, while -7 gives
                        ' -2 and does not.
                        If (lev Mod 5 = 0) Then
                            currentOffset = quotaOffset
                            Dim currText As CalnotoCad.sTextType = New CalnotoCad.sTextType(Str(lev), vstart.x - txtHt * 0.5, lev - txtHt / 2, txtHt, 0, layerName, "ByLayer") With {.alignment = 11}
                            sb.addEntity(currText, False)
                        Else
                            currentOffset = quotaOffset / 2
                        End If
                        Dim currLine As CalnotoCad.slineType = New CalnotoCad.slineType(vstart.x, lev, vstart.x + currentOffset, lev, layerName, "ByLayer")
                        sb.addEntity(currLine, False)

                    Next

                    ' Title centered on the axis height, rotated 90 degrees and placed four text
                    ' heights to the left of the axis.
                    Dim lastText As New CalnotoCad.sTextType(txt, vstart.x - (txtHt * 4), vstart.y + (minV - maxV) / 2, txtHt, 90, layerName, "ByLayer") With {.alignment = 10}

                    sb.addEntity(lastText, False)
                Case 1


                    sb.addEntity(l0.calcOffset(quotaOffset * 0.15), False)
                    For lev As Integer = CInt(vstart.y) To CInt(vend.y) Step -1
                        Dim currentOffset As Double
                        If (lev Mod 5 = 0) Then
                            currentOffset = quotaOffset
                            Dim currText As CalnotoCad.sTextType = New CalnotoCad.sTextType(Str(lev), vstart.x + txtHt * 0.5, lev - txtHt / 2, txtHt, 0, layerName, "ByLayer")
                            sb.addEntity(currText, False)
                        Else
                            currentOffset = quotaOffset / 2
                        End If

                        Dim currLine As CalnotoCad.slineType = New CalnotoCad.slineType(vstart.x, lev, vstart.x - currentOffset, lev, layerName, "ByLayer")
                        sb.addEntity(currLine, False)

                    Next
                    Dim lastText As New CalnotoCad.sTextType(txt, vstart.x + (txtHt * 4.5), vstart.y + (minV - maxV) / 2, txtHt, 270, layerName, "ByLayer") With {.alignment = 10}

                    sb.addEntity(lastText, False)
            End Select

            Return sb
        End Function
        ''' <summary>
        ''' Elevation drawing of one item, following RenderWallItem but passing a drawn length down.
        ''' Unlike RenderWallItem, WallType 8 is not checked here, so alternation follows the two
        ''' flags alone.
        ''' </summary>
        Public Shared Function RenderWallItemVertical(ByRef item As WallItemDx, ByRef insPt As CalnotoCad.sVertexType, ByVal forceAlternate As Boolean, ByVal fl_renderFrames As Boolean, ByRef BaseWallLength As Double, ByRef rectCUTS As List(Of Object)) As CalnotoCad.sSimpleBlock

            Dim isAlternate As Boolean = item.isAlternate Or forceAlternate
            Dim Length As Double = item.Dimension.z
            ' A negative Dimension.z makes the item take the segment depth passed in as
            ' BaseWallLength.
            If Length < 0 Then Length = BaseWallLength
            Dim sb As CalnotoCad.sSimpleBlock
            If item.SingleTemplateIndex < 0 Then

                sb = RenderWallSectionVertical(item.GetWallSection(), insPt, isAlternate, fl_renderFrames, Length, rectCUTS)
            Else

                sb = New CalnotoCad.sSimpleBlock("0", "ByLayer")

                RenderWallTemplateVertical(sb, item.GetWallSection().GetWallItem(item.SingleTemplateIndex).GetTemplate(), insPt, isAlternate, fl_renderFrames, Length, rectCUTS)

            End If
            Return sb


        End Function
        ''' <summary>
        ''' Draws each template of the section at insPttt plus its item's position, with the same
        ''' drawn length and cuts; a Nothing section gives an empty block.
        ''' </summary>
        Public Shared Function RenderWallSectionVertical(ByRef ws As WallSectionDx, ByRef insPttt As CalnotoCad.sVertexType, ByVal isAlternate As Boolean, ByVal fl_renderFrames As Boolean, ByRef tempL As Double, ByRef rectCUTS As List(Of Object)) As CalnotoCad.sSimpleBlock

            Dim sb As New CalnotoCad.sSimpleBlock("0", "ByLayer")

            If ws IsNot Nothing Then

                For j As Integer = 0 To ws.WallItems.Count - 1


                    Dim item_j As WallSectionItemDx = ws.WallItems(j)

                    Dim WT As WallTemplateDx = item_j.GetTemplate()
                    Dim insptItem As New CalnotoCad.sVertexType(insPttt.x + item_j.Transform.Position.x, insPttt.y + item_j.Transform.Position.y, insPttt.z + item_j.Transform.Position.z)

                    RenderWallTemplateVertical(sb, WT, insptItem, isAlternate, fl_renderFrames, tempL, rectCUTS)

                Next
            End If
            Return sb

        End Function

        ''' <summary>
        ''' Elevation of one template, added into sb. Each component becomes vertical edge lines
        ''' from insPt.y down by ItemL plus horizontal lines at top and bottom. Every line is split
        ''' around the rectangles in rectCUTS before being added on layer CONC, BEAM or SHEETS. The
        ''' function returns Nothing; all output goes into sb.
        ''' </summary>
        Public Shared Function RenderWallTemplateVertical(ByRef sb As CalnotoCad.sSimpleBlock, ByRef wt As WallTemplateDx, ByRef insPt As CalnotoCad.sVertexType, ByVal isAlternate As Boolean, ByVal fl_renderFrames As Boolean, ByRef ItemL As Double, ByRef rectCUTS As List(Of Object)) As Object
            If wt.AlternateUsesOffset And isAlternate Then
                insPt.y += wt.AlternateOffset
            End If
            Dim rectCUTblock As New List(Of MOD_DXF_ELEVATION_TOOLS.RectBlock2d)
            ' rectCUTS holds objects that are copied into a typed list. A Nothing or empty list
            ' leaves rectCUTblock empty.
            If Not (rectCUTS Is Nothing) Then
                If (rectCUTS.Count > 0) Then
                    For i As Integer = 0 To rectCUTS.Count - 1
                        rectCUTblock.Add(rectCUTS(i))
                    Next
                End If
            End If
            Dim listBeams As List(Of BeamTypeDx) = wt.Components.GetBeams()
            Dim listConcs As List(Of ConcreteTypeDx) = wt.Components.GetConcretes()


            Dim l2dCUTlines As New List(Of MOD_DXF_ELEVATION_TOOLS.Split2DLine)
            Dim circDivision As Integer = 3

            Dim listRC As List(Of RebarCollectionDx) = wt.Components.GetRebars()

            'draw concrete


            Dim drawConc As Boolean = True
            ' The flags come from the shared DXF_ELEV_DRAW_OPT options. HideExternalConc turns
            ' every type-4 concrete off. HideUnreinforced, checked only when the template has
            ' concrete, turns a type-4 concrete off unless the template has both rebars and beams.
            ' Example: hide-unreinforced set, rebars present and no beams means the concrete is
            ' not drawn. Type-0 concrete ignores both flags.
            Dim drawInternalConc As Boolean = True
            If MOD_DXF_DRAW_EVEL_OPT.DXF_ELEV_DRAW_OPT.SECANT_HideExternalConc = True Then drawConc = False
            If listConcs.Count > 0 Then
                If MOD_DXF_DRAW_EVEL_OPT.DXF_ELEV_DRAW_OPT.SECANT_HideUnreinforced = True Then drawInternalConc = False  'check hide unreinforced concrete
            End If

            Dim ISc As Integer = -1
            For Each Cg As ConcreteTypeDx In listConcs
                Dim drawConcT As Boolean = drawConc
                Select Case Cg.Type
                    Case 4

                        ' ISc starts at -1 and is raised before the test, so ISc >= 0 holds for
                        ' the first type-4 concrete and for every later one.
                        ISc = ISc + 1
                        If ISc >= 0 And drawInternalConc = False Then
                            If listRC.Count = 0 Or listBeams.Count = 0 Then
                                drawConcT = False
                            End If
                        End If
                        If drawConcT Then
                            Dim l2d_1 As New MOD_DXF_ELEVATION_TOOLS.Split2DLine
                            Dim l2d_2 As New MOD_DXF_ELEVATION_TOOLS.Split2DLine
                            Dim pnt As New CalnotoCad.sVertexType(insPt.x + Cg.Transform.Position.x, insPt.y + Cg.Transform.Position.y, 0)


                            l2d_1.x1 = pnt.x - Cg.H / 2
                            l2d_1.x2 = l2d_1.x1
                            l2d_1.y1 = insPt.y
                            l2d_1.y2 = insPt.y - ItemL
                            l2d_2.x1 = pnt.x + Cg.H / 2
                            l2d_2.x2 = l2d_2.x1
                            l2d_2.y1 = insPt.y
                            l2d_2.y2 = insPt.y - ItemL
                            ' With beams present, only the two outer edges are drawn. Without
                            ' beams, circDivision + 1 = 4 lines are drawn at the center minus H/2
                            ' times cos(pi i / 3). Example: H 0.9 gives offsets -0.45, -0.225,
                            ' 0.225 and 0.45.
                            If listBeams.Count > 0 Then
                                l2dCUTlines.Add(l2d_1)
                                l2dCUTlines.Add(l2d_2)
                            Else
                                For i As Integer = 0 To circDivision
                                    Dim l2d_j As New MOD_DXF_ELEVATION_TOOLS.Split2DLine
                                    l2d_j.x1 = pnt.x - Cg.H / 2 * Math.Cos(Math.PI * i / circDivision)
                                    l2d_j.x2 = l2d_j.x1
                                    l2d_j.y1 = insPt.y
                                    l2d_j.y2 = insPt.y - ItemL
                                    l2dCUTlines.Add(l2d_j)

                                Next
                            End If

                            ' Top and bottom lines join the two edges at insPt.y and at insPt.y -
                            ' ItemL.
                            Dim l2d_02 As New MOD_DXF_ELEVATION_TOOLS.Split2DLine
                            Dim l2d_12 As New MOD_DXF_ELEVATION_TOOLS.Split2DLine
                            l2d_02.x1 = l2d_1.x1
                            l2d_02.y1 = l2d_1.y1
                            l2d_02.x2 = l2d_2.x1
                            l2d_02.y2 = l2d_2.y1

                            l2d_12.x1 = l2d_1.x2
                            l2d_12.y1 = l2d_1.y2
                            l2d_12.x2 = l2d_2.x2
                            l2d_12.y2 = l2d_2.y2
                            l2dCUTlines.Add(l2d_02)
                            l2dCUTlines.Add(l2d_12)

                        End If

                    ' Type-0 concrete uses insPt.x without its transform x. Side lines are drawn
                    ' only when the template has no beams, while the top and bottom lines are
                    ' always drawn.
                    Case 0


                        Dim l2d_0 As New MOD_DXF_ELEVATION_TOOLS.Split2DLine
                        Dim l2d_1 As New MOD_DXF_ELEVATION_TOOLS.Split2DLine
                        Dim pnt As New CalnotoCad.sVertexType(insPt.x, insPt.y + Cg.Transform.Position.y, 0)
                        If listBeams.Count = 0 Then

                            l2d_0.x1 = pnt.x
                            l2d_0.x2 = l2d_0.x1
                            l2d_0.y1 = insPt.y
                            l2d_0.y2 = insPt.y - ItemL
                            l2d_1.x1 = pnt.x + Cg.Bf
                            l2d_1.x2 = l2d_1.x1
                            l2d_1.y1 = insPt.y
                            l2d_1.y2 = insPt.y - ItemL
                            l2dCUTlines.Add(l2d_0)
                            l2dCUTlines.Add(l2d_1)
                        End If


                        Dim l2d_02 As New MOD_DXF_ELEVATION_TOOLS.Split2DLine
                        Dim l2d_12 As New MOD_DXF_ELEVATION_TOOLS.Split2DLine
                        l2d_02.x1 = pnt.x
                        l2d_02.y1 = insPt.y
                        l2d_02.x2 = pnt.x + Cg.Bf
                        l2d_02.y2 = insPt.y
                        l2dCUTlines.Add(l2d_02)

                        l2d_12.x1 = pnt.x
                        l2d_12.y1 = insPt.y - ItemL
                        l2d_12.x2 = pnt.x + Cg.Bf
                        l2d_12.y2 = l2d_12.y1

                        l2dCUTlines.Add(l2d_12)

                End Select


            Next
            ' Concrete lines are split and added before beams and sheets, so the three layers are
            ' filled in that order.
            If l2dCUTlines.Count > 0 Then
                GenSplit2DlinesFromRectCut(sb, l2dCUTlines, rectCUTblock, "CONC")
            End If


            ' Each beam gives edges at plus and minus Bf/2 around its x, plus top and bottom
            ' lines, split on layer BEAM.
            Dim l2dCUTlinesBeams As New List(Of MOD_DXF_ELEVATION_TOOLS.Split2DLine)
            For Each bTmp As BeamTypeDx In listBeams
                Dim T As BeamSectionDx = bTmp.GetSection
                Dim pnt As New CalnotoCad.sVertexType(insPt.x + bTmp.Transform.Position.x, insPt.y + bTmp.Transform.Position.y, 0)

                Dim l2d_0 As New MOD_DXF_ELEVATION_TOOLS.Split2DLine
                Dim l2d_1 As New MOD_DXF_ELEVATION_TOOLS.Split2DLine

                l2d_0.x1 = pnt.x - T.Bf / 2
                l2d_0.x2 = l2d_0.x1
                l2d_0.y1 = insPt.y
                l2d_0.y2 = insPt.y - ItemL
                l2d_1.x1 = pnt.x + T.Bf / 2
                l2d_1.x2 = l2d_1.x1
                l2d_1.y1 = insPt.y
                l2d_1.y2 = insPt.y - ItemL
                l2dCUTlinesBeams.Add(l2d_0)
                l2dCUTlinesBeams.Add(l2d_1)

                Dim l2d_00 As New MOD_DXF_ELEVATION_TOOLS.Split2DLine
                Dim l2d_11 As New MOD_DXF_ELEVATION_TOOLS.Split2DLine
                l2d_00.x1 = l2d_0.x1
                l2d_00.y1 = l2d_0.y1
                l2d_00.x2 = l2d_1.x1
                l2d_00.y2 = l2d_1.y1

                l2d_11.x1 = l2d_0.x2
                l2d_11.y1 = l2d_0.y2
                l2d_11.x2 = l2d_1.x2
                l2d_11.y2 = l2d_1.y2
                l2dCUTlinesBeams.Add(l2d_00)
                l2dCUTlinesBeams.Add(l2d_11)

            Next

            If l2dCUTlinesBeams.Count > 0 Then
                GenSplit2DlinesFromRectCut(sb, l2dCUTlinesBeams, rectCUTblock, "BEAM")
            End If


            'drawing Sheets
            Dim l2dCUTlinesSheets As New List(Of MOD_DXF_ELEVATION_TOOLS.Split2DLine)
            Dim ListSheets As List(Of SheetTypeDx) = wt.Components.GetSheetPiles()


            ' Each sheet gives edges at its x and at x + b, plus top and bottom lines, split on
            ' layer SHEETS.
            For Each HTIP As SheetTypeDx In ListSheets
                Dim pnt As New CalnotoCad.sVertexType(insPt.x + HTIP.Transform.Position.x, insPt.y + HTIP.Transform.Position.y, 0)

                Dim l2d_0 As New MOD_DXF_ELEVATION_TOOLS.Split2DLine
                Dim l2d_1 As New MOD_DXF_ELEVATION_TOOLS.Split2DLine

                l2d_0.x1 = pnt.x
                l2d_0.x2 = l2d_0.x1
                l2d_0.y1 = insPt.y
                l2d_0.y2 = insPt.y - ItemL
                l2d_1.x1 = pnt.x + HTIP.b
                l2d_1.x2 = l2d_1.x1
                l2d_1.y1 = insPt.y
                l2d_1.y2 = insPt.y - ItemL
                l2dCUTlinesSheets.Add(l2d_0)
                l2dCUTlinesSheets.Add(l2d_1)

                Dim l2d_00 As New MOD_DXF_ELEVATION_TOOLS.Split2DLine
                Dim l2d_11 As New MOD_DXF_ELEVATION_TOOLS.Split2DLine
                l2d_00.x1 = l2d_0.x1
                l2d_00.y1 = l2d_0.y1
                l2d_00.x2 = l2d_1.x1
                l2d_00.y2 = l2d_1.y1

                l2d_11.x1 = l2d_0.x2
                l2d_11.y1 = l2d_0.y2
                l2d_11.x2 = l2d_1.x2
                l2d_11.y2 = l2d_1.y2
                l2dCUTlinesSheets.Add(l2d_00)
                l2dCUTlinesSheets.Add(l2d_11)
            Next
            If l2dCUTlinesSheets.Count > 0 Then
                GenSplit2DlinesFromRectCut(sb, l2dCUTlinesSheets, rectCUTblock, "SHEETS")
            End If
            Return Nothing

        End Function

        ''' <summary>
        ''' Splits each line by the rectangles with CutLineFromHorizontalBlocks and adds the
        ''' resulting pieces on LayerName, one input line at a time.
        ''' </summary>
        Private Shared Sub GenSplit2DlinesFromRectCut(ByRef sb As CalnotoCad.sSimpleBlock, ByRef L As List(Of MOD_DXF_ELEVATION_TOOLS.Split2DLine), ByRef rectCUT As List(Of MOD_DXF_ELEVATION_TOOLS.RectBlock2d), ByRef LayerName As String)

            For j As Integer = 0 To L.Count - 1
                Dim cutByBox As List(Of MOD_DXF_ELEVATION_TOOLS.Split2DLine) = L(j).CutLineFromHorizontalBlocks(rectCUT)
                AddSplit2DLinesToSentity(sb, cutByBox, LayerName)


            Next


        End Sub
        ''' <summary>
        ''' Pieces are first collected in a temporary block, then copied into sb entity by entity
        ''' with the same addEntity flag.
        ''' </summary>
        Private Shared Sub AddSplit2DLinesToSentity(ByRef sb As CalnotoCad.sSimpleBlock, ByRef L As List(Of MOD_DXF_ELEVATION_TOOLS.Split2DLine), ByRef LayerName As String)
            Dim sbtmp As New CalnotoCad.sSimpleBlock("0", "ByLayer")
            For j As Integer = 0 To L.Count - 1
                Dim nLine As New CalnotoCad.slineType(L(j).x1, L(j).y1, L(j).x2, L(j).y2, "0", "ByLayer") With {.layer = LayerName}
                sbtmp.addEntity(nLine, True)


            Next
            For Each ge As CalnotoCad.sEntityGeneric In sbtmp.entities

                sb.addEntity(ge, True)
            Next


        End Sub

        ''' <summary>
        ''' Layer names used by the renderers. They are public shared fields, so changing one
        ''' renames that layer for every later drawing.
        ''' </summary>
        Public Class LayerNames
            Public Shared LayerWallSegment As String = "WALL_SEGMENT"
            Public Shared LayerWallItem As String = "WALL_ITEM"
            Public Shared LayerBeams As String = "BEAMS"
            Public Shared LayerSheetPiles As String = "SHEET_PILES"
            Public Shared LayerSupports As String = "SUPPORTS"
            Public Shared LayerWales As String = "WALES"
            Public Shared LayerLabels As String = "LABELS"
        End Class

        Public Class Beams
            ''' <summary>
            ''' Side view of a beam from (startX, startZ) along rotation: outer edges H/2 to each
            ''' side, end lines at the start and end cut angles, and an inner pair at hf for the
            ''' section type. A positive cutOffLength shorter than beamLength times the sine of the
            ''' start angle cuts the beam short, and the far end then gets a break symbol. Every
            ''' call in this file passes 0 for cutOffLength, so all of them take the full-length
            ''' branch.
            ''' </summary>
            Public Shared Function renderWithCutsLegacy(ByVal bs As BeamSectionDx, ByVal startX As Double, ByVal startZ As Double, ByVal rotation As Double, ByVal beamLength As Double, ByVal cutOffLength As Double, ByVal layerName As String, ByVal isFlat As Boolean, ByVal startCutAngle As Double, ByVal endCutAngle As Double) As CalnotoCad.sSimpleBlock
                Dim sb As New CalnotoCad.sSimpleBlock("0", "ByLayer")

                Dim cutOffLengthProj As Double
                Dim Length As Double
                Dim halfhol As Boolean
                Dim finalAngleCUT As Double = startCutAngle
                ' Example: a start angle of 60 gives a sine of 0.866, so beamLength 10 sets a
                ' limit of 8.66. cutOffLength 4 is below it, so the drawn length is 4, or 4 /
                ' 0.866 = 4.62 when the end angle is not 90.
                If cutOffLength > 0 And cutOffLength < beamLength * Math.Abs(Math.Sin(Math.PI * finalAngleCUT / 180)) Then
                    halfhol = True
                    cutOffLengthProj = cutOffLength
                    ' From here on, Length holds the end cut angle in degrees, not a length.
                    Length = endCutAngle
                    If endCutAngle <> 90 Then
                        cutOffLengthProj = cutOffLengthProj / Math.Abs(Math.Sin(Math.PI * finalAngleCUT / 180))
                    End If

                Else
                    halfhol = False
                    cutOffLengthProj = beamLength
                    Length = endCutAngle

                End If
                ' Every call here draws at rotation 0, where an angle of 0 or 180 would lay the
                ' cut line along the beam. Both values are therefore replaced by 90, a square cut.
                If Length = 0 Or Length = 180 Then Length = 90
                If finalAngleCUT = 0 Or finalAngleCUT = 180 Then finalAngleCUT = 90

                Dim sv As New CalnotoCad.sVertexType(startX, startZ, 0)
                Dim ED As CalnotoCad.sVertexType = sv.themA_deg(rotation, cutOffLengthProj)

                Dim H As Double = bs.H


                ' Cut lines start at the beam ends and run H/2 along their angles. The edge lines
                ' are then extended or trimmed to meet them, so 90 gives a square end and other
                ' angles a slanted one.
                Dim v1T As CalnotoCad.sVertexType = sv.themA_deg(finalAngleCUT, H / 2)

                Dim v2T As CalnotoCad.sVertexType = ED.themA_deg(Length, H / 2)

                Dim l1 As New CalnotoCad.slineType(sv, v1T, "0", "ByLayer")
                Dim l2 As New CalnotoCad.slineType(ED, v2T, "0", "ByLayer")
                Dim v3T As CalnotoCad.sVertexType = sv.themA_deg(rotation + 90, H / 2)
                Dim v4T As CalnotoCad.sVertexType = sv.themA_deg(rotation - 90, H / 2)
                Dim l3 As New CalnotoCad.slineType(v3T, v3T.themA_deg(rotation, cutOffLengthProj), "0", "ByLayer")
                Dim l4 As New CalnotoCad.slineType(v4T, v4T.themA_deg(rotation, cutOffLengthProj), "0", "ByLayer")
                Dim v11 As CalnotoCad.sVertexType = l3.calcIntersectionWithLine(l1)
                Dim v12 As CalnotoCad.sVertexType = l4.calcIntersectionWithLine(l1)
                Dim v21 As CalnotoCad.sVertexType = l3.calcIntersectionWithLine(l2)
                Dim v22 As CalnotoCad.sVertexType = l4.calcIntersectionWithLine(l2)
                Dim l3f As New CalnotoCad.slineType(v3T, v3T.themA_deg(rotation, cutOffLengthProj), "0", "ByLayer")
                Dim l4f As New CalnotoCad.slineType(v4T, v4T.themA_deg(rotation, cutOffLengthProj), "0", "ByLayer")

                sb.addEntity(l3f.calcExtendtoMeetLines(l1, l2), True).layer = layerName ' Continuous"
                sb.addEntity(l4f.calcExtendtoMeetLines(l1, l2), True).layer = layerName ' Continuous"

                ' The start end line needs both edge intersections; if either one is Nothing, the
                ' start is left open.
                If v11 IsNot Nothing And v12 IsNot Nothing Then

                    sb.addEntity(New CalnotoCad.slineType(v11, v12, "0", "ByLayer"), True).layer = layerName  ' Continuous"


                End If
                If Not halfhol Then

                    sb.addEntity(New CalnotoCad.slineType(v21, v22, "0", "ByLayer"), True).layer = layerName  ' Continuous"

                Else
                    ' Break symbol: for type 1, an S curve through the end line's midpoint with
                    ' bulges of plus and minus 0.25. For other types, a zigzag built from points
                    ' H/3 apart along the end angle.
                    If bs.Type = 1 Then
                        Dim mp As CalnotoCad.sVertexType = New CalnotoCad.slineType(v21, v22, "0", "ByLayer").getMidPoint

                        Dim plprofile As New CalnotoCad.sPolylineType(layerName, "ByLayer")
                        Dim bulgeRATIO As Double = 0.25
                        Dim v1 As New CalnotoCad.sPolylineVertexType(v21, 0) With {
                            .bulge = bulgeRATIO
                        }
                        Dim v2 As New CalnotoCad.sPolylineVertexType(mp, 0) With {
                            .bulge = -bulgeRATIO
                        }
                        Dim v3 As New CalnotoCad.sPolylineVertexType(v22, 0) With {
                        .bulge = -bulgeRATIO
                        }
                        Dim v4 As New CalnotoCad.sPolylineVertexType(mp, 0)

                        plprofile.addVertex(v1)
                        plprofile.addVertex(v2)
                        plprofile.addVertex(v3)
                        plprofile.addVertex(v4)
                        sb.addEntity(plprofile, True)
                    Else
                        Dim Dbase As Double = H / 3
                        Dim secondsDirn1, secondsDirn2 As CalnotoCad.sVertexType
                        If Length > 0 Then
                            secondsDirn1 = v21.themA_deg(Length, Dbase)
                            secondsDirn2 = v22.themA_deg(Length - 180, Dbase)
                        Else
                            secondsDirn1 = v22.themA_deg(Length, Dbase)
                            secondsDirn2 = v21.themA_deg(Length - 180, Dbase)
                        End If
                        Dim plprofile As New CalnotoCad.sPolylineType(layerName, "ByLayer")

                        Dim v1 As CalnotoCad.sVertexType = secondsDirn1.themA_deg(Length - 180, Dbase * 2)
                        Dim v2 As CalnotoCad.sVertexType = v1.themA_deg(Length - 120, Dbase * 0.66)
                        Dim v4 As CalnotoCad.sVertexType = secondsDirn2.themA_deg(Length, Dbase * 2)
                        Dim v3 As CalnotoCad.sVertexType = v4.themA_deg(Length + 60, Dbase * 0.66)
                        plprofile.addVertex(secondsDirn1)
                        plprofile.addVertex(v1)
                        plprofile.addVertex(v2)
                        plprofile.addVertex(v3)
                        plprofile.addVertex(v4)
                        plprofile.addVertex(secondsDirn2)
                        sb.addEntity(plprofile, True)


                    End If


                End If
                Dim lineTypeLine As String = "Dash"

                ' hf is the offset of the inner line pair. Type 0 uses tw/2 with dashed lines when
                ' flat, and H/2 - tf with continuous lines otherwise. Type 1 uses H/2 - tp and
                ' type 2 uses H/2 - tw, both dashed. Other types keep hf at 0, so both inner lines
                ' lie on the axis.
                Dim hf As Double
                Select Case bs.Type
                    Case 0


                        If isFlat Then
                            hf = bs.Tw / 2
                        Else
                            hf = H / 2 - bs.Tf
                            lineTypeLine = "Continuous"

                        End If


                    Case 1


                        hf = H / 2 - bs.Tp

                    Case 2

                        hf = H / 2 - bs.Tw


                End Select
                ' Type 1 also gets five line pairs at hf times cos(angle) for the listed angles.
                ' Example: hf 0.1 gives offsets from 0.0985 at 10 degrees down to 0.0259 at 75. In
                ' the cut-short case, each line's far end moves along the beam by lengths(j) times
                ' hf over the sine of the end angle, in opposite directions above and below the
                ' axis.
                Dim angles As Integer() = {10, 20, 35, 50, 75}
                Dim lengths As Double() = {0.04, 0.057, 0.095, 0.125, 0.1}

                If bs.Type = 1 Then


                    Dim l0 As New CalnotoCad.slineType(sv, ED, layerName, "ByLayer")

                    Dim upper As Integer = (angles.Length) - 1

                    For j As Integer = 0 To upper
                        Dim baseDistance As Double = hf * Math.Cos(Math.PI * angles(j) / 180)
                        Dim offsetUp As CalnotoCad.slineType = l0.calcOffset(baseDistance)
                        Dim offsetDown As CalnotoCad.slineType = l0.calcOffset(-baseDistance)

                        Dim cutLine1 As CalnotoCad.slineType = offsetUp.calcExtendtoMeetLines(l1, l2)
                        Dim cutLine2 As CalnotoCad.slineType = offsetDown.calcExtendtoMeetLines(l1, l2)
                        Dim ratio As Double = Math.Abs(Math.Sin(Math.PI * Length / 180))
                        If halfhol Then

                            cutLine1.vertex(1) = cutLine1.vertex(1).themA_deg(-rotation, lengths(j) * hf / ratio)
                            cutLine2.vertex(1) = cutLine2.vertex(1).themA_deg(-rotation, -lengths(j) * hf / ratio)


                        End If


                        sb.addEntity(cutLine1, True)
                        sb.addEntity(cutLine2, True)
                    Next
                End If
                ' Inner pair at plus and minus hf from the start point, extended between the two
                ' end lines and given the layer and line type chosen above.
                Dim w1a As CalnotoCad.sVertexType = sv.themA_deg(rotation + 90, hf)
                Dim w1b As CalnotoCad.sVertexType = sv.themA_deg(rotation - 90, hf)
                Dim lover As New CalnotoCad.slineType(w1a, w1a.themA_deg(rotation, cutOffLengthProj), "0", "ByLayer")
                Dim lUnder As New CalnotoCad.slineType(w1b, w1b.themA_deg(rotation, cutOffLengthProj), "0", "ByLayer")


                Dim eg1 As CalnotoCad.sEntityGeneric = sb.addEntity(lover.calcExtendtoMeetLines(l1, l2), True)
                eg1.layer = layerName
                eg1.lineType = lineTypeLine
                eg1 = Nothing
                Dim eg2 As CalnotoCad.sEntityGeneric = sb.addEntity(lUnder.calcExtendtoMeetLines(l1, l2), True)
                eg2.layer = layerName
                eg2.lineType = lineTypeLine
                eg2 = Nothing
                Return sb
            End Function
        End Class
        ''' <summary>
        ''' Plan and side drawings of supports, built from beam sections, hydraulic sections and
        ''' bearing plates looked up by tag in the DeepExProject.
        ''' </summary>
        Public Class Supports


            ''' <summary>
            ''' Plan block of a support in its local frame, with its length along x from 0 and its
            ''' width centered on y 0. Type 1 draws either hydraulic components in sequence or one
            ''' beam with its end angles. Type 0 and all other types draw a rectangle outline, in
            ''' color 3 and 5 respectively.
            ''' </summary>
            Public Shared Function RenderSupportBlock(ByRef dp As DeepExProject, ByRef sup As SupportDx, ByVal RenderLabels As Boolean, ByVal renderFrames As Boolean) As CalnotoCad.classEntitiesCollection
                Dim sb As New CalnotoCad.classEntitiesCollection

                ' Declared As Object. The hydraulic branch replaces it with half the section's
                ' maximum width, and the frame at the end uses it.
                Dim width As Object = sup.Dimension.y

                Select Case sup.Type
                    Case 1
                        If sup.isHydraulic Then
                            Dim hsp As HydraulicSectionDx = dp.GlobalProjectDB.GetHydraulicSectionByTag(sup.BeamSectionTag)
                            width = hsp.GetMaxWidth(sup.isFlat) / 2
                            Dim itemsDX As List(Of HydraulicComponentDx) = sup.Components.GetHydraulicComponents

                            ' currL is the start of the next sequential component. Components with
                            ' usePosition sit at their own x and do not advance it. The others
                            ' advance it by Length, including type 2, which is drawn with
                            ' LengthFull. Example: lengths 1.0, 2.0 and 0.5 start at 0, 1.0 and
                            ' 3.0.
                            Dim currL As Double = 0
                            For Each hItem As HydraulicComponentDx In itemsDX
                                If hItem.Type = 1 Then
                                    Dim bspac As BeamSectionDx = hsp.GetBeamSectionByType(1)
                                    Dim sbItem As CalnotoCad.sSimpleBlock
                                    If hItem.usePosition Then
                                        sbItem = Supports.ComponentToSimpleBlock(bspac, hItem.Transform.Position.x, hItem.Length, 0, sup.isFlat, 0, 0)
                                    Else
                                        sbItem = Supports.ComponentToSimpleBlock(bspac, currL, hItem.Length, 0, sup.isFlat, 0, 0)

                                    End If
                                    sb.addSimpleBlock(sbItem)
                                ElseIf hItem.Type = 2 Then
                                    Dim bspac As BeamSectionDx = hsp.GetBeamSectionByType(2)
                                    Dim sbItem As CalnotoCad.sSimpleBlock
                                    If hItem.usePosition Then
                                        sbItem = Supports.ComponentToSimpleBlock(bspac, hItem.Transform.Position.x, hItem.LengthFull, 0, sup.isFlat, 0, 0)
                                    Else
                                        sbItem = Supports.ComponentToSimpleBlock(bspac, currL, hItem.LengthFull, 0, sup.isFlat, 0, 0)

                                    End If
                                    sb.addSimpleBlock(sbItem)
                                ElseIf hItem.Type = 0 Then
                                    Dim bspac As BeamSectionDx = hsp.GetBeamSectionByType(0)
                                    Dim sbItem As CalnotoCad.sSimpleBlock
                                    If hItem.usePosition Then
                                        sbItem = Supports.ComponentToSimpleBlock(bspac, hItem.Transform.Position.x, hItem.Length, 0, sup.isFlat, 0, 0)
                                    Else
                                        sbItem = Supports.ComponentToSimpleBlock(bspac, currL, hItem.Length, 0, sup.isFlat, 0, 0)

                                    End If
                                    sb.addSimpleBlock(sbItem)
                                ElseIf hItem.Type = 3 Then
                                    Dim bspac As BeamSectionDx = hsp.GetBeamSectionByType(3)
                                    Dim sbItem As CalnotoCad.sSimpleBlock
                                    If hItem.usePosition Then
                                        sbItem = Supports.ComponentToSimpleBlock(bspac, hItem.Transform.Position.x, hItem.Length, 0, sup.isFlat, 0, 0)
                                    Else
                                        sbItem = Supports.ComponentToSimpleBlock(bspac, currL, hItem.Length, 0, sup.isFlat, 0, 0)

                                    End If
                                    sb.addSimpleBlock(sbItem)
                                ElseIf hItem.Type = 6 Then
                                    ' Type 6 is drawn as a connector from the section's
                                    ' ConnectorStart. Types other than 0 to 3 and 6 draw nothing
                                    ' but still advance currL.
                                    Dim scon As StrutConnector = hsp.ConnectorStart
                                    Dim sbItem As CalnotoCad.sSimpleBlock
                                    If hItem.usePosition Then
                                        sbItem = Supports.ConnectorToSimpleblock(hItem, scon, hItem.Transform.Position.x)
                                    Else
                                        sbItem = Supports.ConnectorToSimpleblock(hItem, scon, currL)

                                    End If
                                    sb.addSimpleBlock(sbItem)
                                End If

                                If Not hItem.usePosition Then currL += hItem.Length
                            Next

                        Else
                            Dim bs As BeamSectionDx = dp.GlobalProjectDB.GetBeamSectionByTag(sup.BeamSectionTag)
                            If bs IsNot Nothing Then

                                ' Mod binds tighter than +, so the end angle is 90 + (AngleEndHor
                                ' Mod 360): an AngleEndHor of 370 gives 100. The beam is drawn
                                ' along x from the origin, and the block is then rotated 90
                                ' degrees.
                                Dim sbi As CalnotoCad.sSimpleBlock = Beams.renderWithCutsLegacy(bs, 0, 0, 0, sup.getLfix(), 0, LayerNames.LayerBeams, sup.isFlat, (90 - sup.AngleStartHor) Mod 360, 90 + sup.AngleEndHor Mod 360)
                                sbi.rotateAll(90)
                                sb.addSimpleBlock(sbi)
                            End If
                        End If
                    ' Types 0 and Case Else build the same rectangle of Dimension.x by
                    ' Dimension.y; only the color differs.
                    Case 0
                        Dim pb1 As New CalnotoCad.sVertexType(0, -sup.Dimension.y / 2, 0)
                        Dim pb2 As New CalnotoCad.sVertexType(sup.Dimension.x, -sup.Dimension.y / 2, 0)
                        Dim pb3 As New CalnotoCad.sVertexType(0, sup.Dimension.y / 2, 0)
                        Dim pb4 As New CalnotoCad.sVertexType(sup.Dimension.x, sup.Dimension.y / 2, 0)
                        Dim pl2 As New CalnotoCad.sPolylineType() With {
                            .closed = True,
                            .color = 3,
                            .layer = LayerNames.LayerSupports
                        }
                        pl2.addVertex(pb1)
                        pl2.addVertex(pb3)
                        pl2.addVertex(pb4)
                        pl2.addVertex(pb2)

                        sb.addPolyline(pl2)

                    Case Else
                        Dim pb1 As New CalnotoCad.sVertexType(0, -sup.Dimension.y / 2, 0)
                        Dim pb2 As New CalnotoCad.sVertexType(sup.Dimension.x, -sup.Dimension.y / 2, 0)
                        Dim pb3 As New CalnotoCad.sVertexType(0, sup.Dimension.y / 2, 0)
                        Dim pb4 As New CalnotoCad.sVertexType(sup.Dimension.x, sup.Dimension.y / 2, 0)
                        Dim pl2 As New CalnotoCad.sPolylineType() With {
                            .closed = True,
                            .color = 5,
                            .layer = LayerNames.LayerSupports
                        }
                        pl2.addVertex(pb1)
                        pl2.addVertex(pb3)
                        pl2.addVertex(pb4)
                        pl2.addVertex(pb2)

                        sb.addPolyline(pl2)
                End Select

                If renderFrames Then
                    ' Frame rectangle over the support's length, from y width/2 down by width,
                    ' plus a circle of radius 0.1 at the origin.
                    sb.addRectangle(0, width / 2, sup.Dimension.x, -width, LayerNames.LayerBeams).color = 3
                    sb.addCircle(New CalnotoCad.sCircleType(New CalnotoCad.sVertexType(0, 0, 0), 0.1))
                End If

                Return sb
            End Function



            ''' <summary>
            ''' Two mirrored closed outlines and a center circle spanning comp.Length from
            ''' StartLength. Each outline is full height D over its outer third and narrows to D/3
            ''' at two thirds of the length, so the two overlap in the middle third. Example: D 0.6,
            ''' Length 0.9 and start 0 give a first outline of (0,-0.3), (0.3,-0.3), (0.6,-0.1),
            ''' (0.6,0.1), (0.3,0.3), (0,0.3), and a circle of radius 0.1125 at x 0.45.
            ''' </summary>
            Public Shared Function ConnectorToSimpleblock(ByVal comp As HydraulicComponentDx, ByVal scon As StrutConnector, ByVal StartLength As Double) As CalnotoCad.sSimpleBlock
                Dim sb As New CalnotoCad.sSimpleBlock("0", "ByLayer")
                Dim d0 As Double = -scon.D / 2
                Dim d1 As Double = scon.D / 3 - scon.D / 2
                Dim d2 As Double = scon.D * 2 / 3 - scon.D / 2
                Dim d3 As Double = scon.D / 2
                Dim xPt As Double = StartLength
                Dim xPt2 As Double = StartLength + comp.Length / 3
                Dim xPt3 As Double = StartLength + comp.Length * 2 / 3
                Dim xPt4 As Double = StartLength + comp.Length

                Dim pnt_0_0 As New CalnotoCad.sVertexType(xPt, d0, 0)
                Dim pnt_1_0 As New CalnotoCad.sVertexType(xPt2, d0, 0)
                Dim pnt_2_0 As New CalnotoCad.sVertexType(xPt3, d1, 0)
                Dim pnt_2_1 As New CalnotoCad.sVertexType(xPt3, d2, 0)
                Dim pnt_1_1 As New CalnotoCad.sVertexType(xPt2, d3, 0)
                Dim pnt_0_1 As New CalnotoCad.sVertexType(xPt, d3, 0)
                Dim pl1 As New CalnotoCad.sPolylineType()
                pl1.closed = True
                pl1.layer = LayerNames.LayerSupports

                pl1.addVertex(pnt_0_0)
                pl1.addVertex(pnt_1_0)
                pl1.addVertex(pnt_2_0)
                pl1.addVertex(pnt_2_1)
                pl1.addVertex(pnt_1_1)
                pl1.addVertex(pnt_0_1)

                sb.addEntity(pl1, False)
                Dim pnt_0_00 As New CalnotoCad.sVertexType(xPt4, d0, 0)
                Dim pnt_1_00 As New CalnotoCad.sVertexType(xPt3, d0, 0)
                Dim pnt_2_00 As New CalnotoCad.sVertexType(xPt2, d1, 0)
                Dim pnt_2_10 As New CalnotoCad.sVertexType(xPt2, d2, 0)
                Dim pnt_1_10 As New CalnotoCad.sVertexType(xPt3, d3, 0)
                Dim pnt_0_10 As New CalnotoCad.sVertexType(xPt4, d3, 0)
                Dim pl0 As New CalnotoCad.sPolylineType()
                pl0.closed = True
                pl0.layer = LayerNames.LayerSupports
                pl0.addVertex(pnt_0_00)
                pl0.addVertex(pnt_1_00)
                pl0.addVertex(pnt_2_00)
                pl0.addVertex(pnt_2_10)
                pl0.addVertex(pnt_1_10)
                pl0.addVertex(pnt_0_10)
                sb.addEntity(pl0, False)
                Dim c0 As New CalnotoCad.sCircleType(New CalnotoCad.sVertexType(StartLength + comp.Length / 2, 0, 0), comp.Length / 8)
                c0.layer = LayerNames.LayerSupports
                sb.addEntity(c0, False)
                Return sb
            End Function
            ''' <summary>
            ''' Sequential component: a beam drawn at rotation 0 from (0, startL) with the given end
            ''' angles. It is moved along x by sideOffset when that exceeds 0.0001 in size, and only
            ''' then rotated 90 degrees.
            ''' </summary>
            Public Shared Function ComponentToSimpleBlock(ByVal bs As BeamSectionDx, ByVal startL As Double, ByVal length As Double, ByVal sideOffset As Double, ByVal isRotated As Boolean, ByVal AngleStartHor As Double, ByVal AngleEndHor As Double) As CalnotoCad.sSimpleBlock
                Dim sb As CalnotoCad.sSimpleBlock = Beams.renderWithCutsLegacy(bs, 0, startL, 0, length, 0, LayerNames.LayerBeams, isRotated, 90 - AngleStartHor, 90 + AngleEndHor)
                If Math.Abs(sideOffset) > 0.0001 Then
                    sb.moveAll(sideOffset, 0, 0)
                End If
                sb.rotateAll(90)
                Return sb
            End Function

            ''' <summary>
            ''' Block reference named after the support's Tag, placed at its plan x and y and
            ''' rotated by 90 - Rotation.x degrees.
            ''' </summary>
            Public Shared Function CreateSupportReference(ByRef sup As SupportDx, ByVal blockName As String) As Object
                Dim rb As New CalnotoCad.sBlockReference() With {
                    .blockName = sup.Tag,
                    .position = New CalnotoCad.sVertexType(sup.Transform.Position.x, sup.Transform.Position.y, 0),
                     .rotation = -sup.Transform.Rotation.x + 90
                }
                Return rb
            End Function
            ''' <summary>
            ''' Side view of where a support meets the wall. Type 0 draws a bearing plate rectangle
            ''' centered at the origin and a circle. Type 1 draws the start or end plate chosen by
            ''' ShowingStartPT and the beam cross-section rotated 90 degrees. Other types return an
            ''' empty collection.
            ''' </summary>
            Public Shared Function RenderSupportBlockSide(ByRef dp As DeepExProject, ByRef sup As SupportDx, ByVal RenderLabels As Boolean, ByVal renderFrames As Boolean, ByVal renderDisabled As Boolean, ByVal BaseItemTransform As DeepExLink.TransformDx, ByRef ShowingStartPT As Boolean) As CalnotoCad.classEntitiesCollection
                Dim sb As New CalnotoCad.classEntitiesCollection

                Select Case sup.Type
                    Case 0
                        ' Without a plate found by tag, the plate defaults to a square 1.5 times
                        ' the support width. Example: width 0.4 gives a 0.6 by 0.6 plate and a
                        ' circle of radius 0.16.
                        Dim plateD As Double = sup.Dimension.y * 1.5
                        Dim plateH As Double = plateD
                        Dim bp As BearingPlateDX = dp.CurrentModel.GetBearingPlateType(sup.PlateTypeStartTag)
                        If bp IsNot Nothing Then
                            plateH = bp.h
                            plateD = bp.b
                        End If
                        sb.addRectangle(-plateD * 0.5, -plateH * 0.5, plateD, plateH, "0")

                        Dim tmt As CalnotoCad.sVertexType = New CalnotoCad.sVertexType()
                        sb.addCircle(New CalnotoCad.sCircleType(tmt, sup.Dimension.y * 0.4))
                    Case 1

                        Dim angleBetween As Double = BaseItemTransform.Rotation.z - sup.Transform.Rotation.z

                        Dim bs As BeamSectionDx = dp.GlobalProjectDB.GetBeamSectionByTag(sup.BeamSectionTag)
                        Dim sp As New CalnotoCad.sVertexType(0, 0, 0)
                        Dim plateSelTag As String = sup.PlateTypeStartTag
                        If Not ShowingStartPT Then plateSelTag = sup.PlateTypeEndTag


                        Dim bp As BearingPlateDX = dp.CurrentModel.GetBearingPlateType(plateSelTag)
                        If bp IsNot Nothing Then

                            sb.addRectangle(-bp.b * 0.5, -bp.h * 0.5, bp.b, bp.h, "0")


                        End If

                        If bs IsNot Nothing Then

                            Dim sbi As CalnotoCad.sSimpleBlock = RenderDxf.renderBeam(bs.Type, bs.H, bs.Bf, bs.Tf, bs.Tw, bs.Tp, sp, 0, "BEAM")
                            sbi.rotateAll(90)
                            sb.addSimpleBlock(sbi)
                        End If

                End Select

                Return sb
            End Function

            ''' <summary>
            ''' Returns a new BearingPlateDX that carries only the plate's h and b, the support's z,
            ''' and the side-view x of the support point. Type 0 always uses the start plate, while
            ''' type 1 chooses start or end by ShowingStartPT. Other types, or a plate that is not
            ''' found, return Nothing.
            ''' </summary>
            Public Shared Function GetSupportBearingPlateDX(ByRef dp As DeepExProject, ByRef sup As SupportDx, ByRef seg As WallSegmentDx, ByVal BaseItemTransform As DeepExLink.TransformDx, ByRef startPTN As Vertex, ByRef ShowingStartPT As Boolean) As DeepExLink.BearingPlateDX

                Dim WpointN As Vertex = CreateSupportReferenceVertexSide(sup, seg, startPTN, ShowingStartPT)
                Select Case sup.Type
                    Case 0
                        Dim bp As BearingPlateDX = dp.CurrentModel.GetBearingPlateType(sup.PlateTypeStartTag)
                        If bp IsNot Nothing Then
                            Dim clonePL As New BearingPlateDX
                            clonePL.h = bp.h
                            clonePL.b = bp.b
                            clonePL.Transform.Position.z = sup.Transform.Position.z
                            clonePL.Transform.Position.x = WpointN.x


                            Return clonePL

                        End If
                    Case 1

                        Dim angleBetween As Double = BaseItemTransform.Rotation.z - sup.Transform.Rotation.z
                        Dim sp As New CalnotoCad.sVertexType(0, 0, 0)



                        Dim plateSelTag As String = sup.PlateTypeStartTag
                        If Not ShowingStartPT Then plateSelTag = sup.PlateTypeEndTag
                        Dim bp As BearingPlateDX = dp.CurrentModel.GetBearingPlateType(plateSelTag)

                        If bp IsNot Nothing Then
                            Dim clonePL As New BearingPlateDX
                            clonePL.h = bp.h
                            clonePL.b = bp.b
                            clonePL.Transform.Position.z = sup.Transform.Position.z
                            clonePL.Transform.Position.x = WpointN.x


                            Return clonePL
                        End If

                End Select


                Return Nothing
            End Function

            ''' <summary>
            ''' Block reference for the side view. The support's start or end point is transformed
            ''' into the wall segment's local frame, and its local x and z become drawing x and y,
            ''' shifted by startPnt.
            ''' </summary>
            Public Shared Function CreateSupportReferenceSide(ByRef sup As SupportDx, ByRef wallseg As WallSegmentDx, ByRef startPnt As Vertex, ByVal IsStartPT As Boolean) As CalnotoCad.sBlockReference
                Dim pT As Vertex
                Dim ss As Vertex = wallseg.Transform.Position.Clone()
                Dim se As Vertex = wallseg.GetEndPoint.Clone()
                If (IsStartPT) Then
                    pT = wallseg.TransformWorldCoordsToLocal(sup.Transform.Position).Clone()
                Else
                    pT = wallseg.TransformWorldCoordsToLocal(sup.GetEndPoint()).Clone()

                End If

                Dim PTA As Vertex = Nothing
                Mod_Math.FindProjectionPointToLine(ss, se, pT, PTA)
                Dim d As Double = Math.Sqrt(Math.Pow(PTA.x - pT.x, 2) + Math.Pow(PTA.y - pT.y, 2))

                Dim rb As New CalnotoCad.sBlockReference() With {
                    .blockName = sup.Tag,
                    .position = New CalnotoCad.sVertexType(pT.x + startPnt.x, pT.z + startPnt.y, 0)
                }
                Return rb
            End Function

            ''' <summary>
            ''' Same point as CreateSupportReferenceSide, returned as a Vertex instead: x and z are
            ''' shifted by startPnt's x and y, and y stays in local coordinates.
            ''' </summary>
            Public Shared Function CreateSupportReferenceVertexSide(ByRef sup As SupportDx, ByRef wallseg As WallSegmentDx, ByRef startPnt As Vertex, ByVal IsStartPT As Boolean) As Vertex
                Dim pT As Vertex
                If (IsStartPT) Then
                    pT = wallseg.TransformWorldCoordsToLocal(sup.Transform.Position.Clone())
                Else
                    pT = wallseg.TransformWorldCoordsToLocal(sup.GetEndPoint.Clone())

                End If
                pT.x = pT.x + startPnt.x
                pT.z = pT.z + startPnt.y


                Return pT
            End Function
        End Class

        ''' <summary>
        ''' Plan and side drawings of wales, built from their section, hydraulic components or truss
        ''' beams.
        ''' </summary>
        Public Class Wales


            ''' <summary>
            ''' Plan block of a wale along x. Frames show either one rectangle per hydraulic
            ''' component or the full wale with its start and end offsets. The body then depends on
            ''' the wale type: 0 draws one cut beam from the section, 1 draws hydraulic components,
            ''' and any other type draws each truss beam at the block origin.
            ''' </summary>
            Public Shared Function RenderWaleBlock(ByRef dp As DeepExProject, ByRef wale As WaleSegmentDx, ByVal RenderLabels As Boolean, ByVal renderFrames As Boolean) As CalnotoCad.classEntitiesCollection
                Dim sb As New CalnotoCad.classEntitiesCollection

                Dim ws As WaleSectionDx


                If renderFrames Then
                    If wale.Components.GetHydraulicComponents.Count > 0 Then
                        Dim itemsDX As List(Of HydraulicComponentDx) = wale.Components.GetHydraulicComponents

                        Dim currL As Double = wale.OffsetStart
                        For Each hItem As HydraulicComponentDx In itemsDX
                            If hItem.Type = 1 Then
                                ' Frame depth is 1.4, 1.2 or 1.3 times the wale depth by component
                                ' type. In frame mode every component advances currL, whether or
                                ' not it uses its own position.
                                sb.addRectangle(currL, 0, hItem.Length, -wale.Dimension.z * 1.4, LayerNames.LayerWales).color = 5
                            ElseIf hItem.Type = 2 Then
                                sb.addRectangle(currL, 0, hItem.Length, -wale.Dimension.z * 1.2, LayerNames.LayerWales).color = 5
                            ElseIf hItem.Type = 4 Then
                                sb.addRectangle(currL, 0, hItem.Length, -wale.Dimension.z * 1.3, LayerNames.LayerWales).color = 3
                            Else
                                sb.addRectangle(currL, 0, hItem.Length, -wale.Dimension.z * 1.3, LayerNames.LayerWales).color = 6
                            End If
                            currL += hItem.Length
                        Next


                    Else

                        ' Full length in color 5, with the start offset overdrawn in color 4 and
                        ' the end offset in color 3, drawn back from the far end.
                        sb.addRectangle(0, 0, wale.Dimension.x, -wale.Dimension.z, LayerNames.LayerWales).color = 5

                        sb.addRectangle(0, 0, wale.OffsetStart, -wale.Dimension.z, LayerNames.LayerWales).color = 4

                        sb.addRectangle(wale.Dimension.x, 0, -wale.OffsetEnd, -wale.Dimension.z, LayerNames.LayerWales).color = 3
                    End If

                End If

                ws = dp.GlobalProjectDB.GetWaleSectionByTag(wale.WaleSectionTag)

                If wale.Type = 0 Then

                    Select Case ws.Type
                        Case 0
                            Dim bs As BeamSectionDx = dp.GlobalProjectDB.GetBeamSectionByTag(ws.BeamSectionTag)
                            Dim ls As Double = wale.OffsetStart
                            Dim le As Double = wale.OffsetEnd
                            ' Each end's extra length shortens the beam by half and shifts it.
                            ' Example: Dimension.x 10, offsets 0.5 and 0.3, extras 0.4 and 0.2.
                            ' That gives add1 -0.2 and add2 -0.1, a length of 10 - 0.8 - 0.3 =
                            ' 8.9, and a move of half the depth along x and 0.2 along y before the
                            ' rotation.
                            Dim add1 As Double = (-wale.GetExtraLengthStart()) / 2
                            Dim add2 As Double = (-wale.GetExtraLengthEnd()) / 2

                            Dim sbi As CalnotoCad.sSimpleBlock = Beams.renderWithCutsLegacy(bs, 0, ls, 0, wale.Dimension.x - ls - le + add2 + add1, 0, LayerNames.LayerBeams, wale.isRotated, 90 - wale.AngleStartHor, 90 + wale.AngleEndHor)
                            sbi.moveAll(wale.Dimension.z / 2, -add1, 0)

                            sbi.rotateAll(90)
                            sb.addSimpleBlock(sbi)
                        Case 1
                            ' Section type 1 is drawn with a BeamSectionDx built here with Type 6
                            ' and H and Bf of 1. renderWithCutsLegacy has no case for type 6, so
                            ' its inner line pair lies on the axis.
                            Dim bs As New BeamSectionDx()
                            bs.Type = 6
                            bs.H = 1
                            bs.Bf = 1
                            Dim ls As Double = wale.OffsetStart
                            Dim le As Double = wale.OffsetEnd
                            Dim add1 As Double = (-wale.GetExtraLengthStart()) / 2
                            Dim add2 As Double = (-wale.GetExtraLengthEnd()) / 2

                            Dim sbi As CalnotoCad.sSimpleBlock = Beams.renderWithCutsLegacy(bs, 0, ls, 0, wale.Dimension.x - ls - le + add2 + add1, 0, LayerNames.LayerBeams, wale.isRotated, 90 - wale.AngleStartHor, 90 + wale.AngleEndHor)
                            sbi.moveAll(wale.Dimension.z / 2, -add1, 0)

                            sbi.rotateAll(90)
                            sb.addSimpleBlock(sbi)
                    End Select

                ElseIf wale.Type = 1 Then
                    Dim hs As HydraulicSectionDx = dp.GlobalProjectDB.GetHydraulicSectionByTag(wale.WaleSectionTag)




                    ' Sequential hydraulic components are moved sideways by half the section's
                    ' maximum width; positioned ones use their own y instead.
                    Dim width As Double = hs.GetMaxWidth(wale.isRotated) / 2

                    Dim itemsDX As List(Of HydraulicComponentDx) = wale.Components.GetHydraulicComponents
                    Dim currL As Double = wale.OffsetStart
                    For Each hItem As HydraulicComponentDx In itemsDX
                        If hItem.Type = 1 Then
                            Dim bspac As BeamSectionDx = hs.GetBeamSectionByType(1)
                            Dim sbItem As CalnotoCad.sSimpleBlock
                            If hItem.usePosition Then
                                sbItem = ComponentToSimpleBlock(bspac, hItem.Transform.Position.x, hItem.Length, hItem.Transform.Position.y, wale.isRotated, wale.AngleStartHor, wale.AngleEndHor)
                            Else
                                sbItem = ComponentToSimpleBlock(bspac, currL, hItem.Length, width, wale.isRotated, wale.AngleStartHor, wale.AngleEndHor)
                            End If
                            sb.addSimpleBlock(sbItem)
                        ElseIf hItem.Type = 2 Then
                            Dim bspac As BeamSectionDx = hs.GetBeamSectionByType(2)
                            Dim sbItem As CalnotoCad.sSimpleBlock
                            If hItem.usePosition Then
                                sbItem = ComponentToSimpleBlock(bspac, hItem.Transform.Position.x, hItem.LengthFull, hItem.Transform.Position.y, wale.isRotated, wale.AngleStartHor, wale.AngleEndHor)
                            Else
                                sbItem = ComponentToSimpleBlock(bspac, currL, hItem.LengthFull, width, wale.isRotated, wale.AngleStartHor, wale.AngleEndHor)
                            End If
                            sb.addSimpleBlock(sbItem)
                        ElseIf hItem.Type = 0 Then
                            Dim bspac As BeamSectionDx = hs.GetBeamSectionByType(0)
                            Dim sbItem As CalnotoCad.sSimpleBlock
                            If hItem.usePosition Then
                                sbItem = ComponentToSimpleBlock(bspac, hItem.Transform.Position.x, hItem.Length, hItem.Transform.Position.y, wale.isRotated, wale.AngleStartHor, wale.AngleEndHor)
                            Else

                                sbItem = ComponentToSimpleBlock(bspac, currL, hItem.Length, width, wale.isRotated, wale.AngleStartHor, wale.AngleEndHor)
                            End If

                            sb.addSimpleBlock(sbItem)
                        ElseIf hItem.Type = 3 Then
                            Dim bspac As BeamSectionDx = hs.GetBeamSectionByType(3)
                            Dim sbItem As CalnotoCad.sSimpleBlock
                            If hItem.usePosition Then
                                sbItem = ComponentToSimpleBlock(bspac, hItem.Transform.Position.x, hItem.Length, hItem.Transform.Position.y, wale.isRotated, wale.AngleStartHor, wale.AngleEndHor)
                            Else
                                sbItem = ComponentToSimpleBlock(bspac, currL, hItem.Length, width, wale.isRotated, wale.AngleStartHor, wale.AngleEndHor)
                            End If
                            sb.addSimpleBlock(sbItem)
                        End If
                        ' Only sequential components advance currL, which starts at OffsetStart.
                        If Not hItem.usePosition Then currL += hItem.Length
                    Next


                Else

                    'render as a truss
                    Dim beamsS As List(Of BeamTypeDx) = wale.Components.GetBeams()
                    ' Each truss beam is drawn from the block origin over its own length, flat,
                    ' with square 90-degree ends.
                    For Each b As BeamTypeDx In beamsS

                        Dim sbi As CalnotoCad.sSimpleBlock = Beams.renderWithCutsLegacy(b.GetSection(), 0, 0, 0, b.GetLength(), 0, LayerNames.LayerBeams, True, 90, 90)
                        sbi.rotateAll(90)
                        sb.addSimpleBlock(sbi)
                    Next
                End If

                Return sb
            End Function
            ''' <summary>
            ''' Same steps as Supports.ComponentToSimpleBlock.
            ''' </summary>
            Public Shared Function ComponentToSimpleBlock(ByVal bs As BeamSectionDx, ByVal startL As Double, ByVal length As Double, ByVal sideOffset As Double, ByVal isRotated As Boolean, ByVal AngleStartHor As Double, ByVal AngleEndHor As Double) As CalnotoCad.sSimpleBlock
                Dim sb As CalnotoCad.sSimpleBlock = Beams.renderWithCutsLegacy(bs, 0, startL, 0, length, 0, LayerNames.LayerBeams, isRotated, 90 - AngleStartHor, 90 + AngleEndHor)
                If Math.Abs(sideOffset) > 0.0001 Then
                    sb.moveAll(sideOffset, 0, 0)
                End If
                sb.rotateAll(90)
                Return sb
            End Function

            ''' <summary>
            ''' Side view of a wale against a wall. Frames draw the full wale centered on its depth.
            ''' For wale type 0 with section type 0, a horizontal line at the wale's z is split by
            ''' the plate rectangles in rPLATEcuts, and each remaining piece is drawn as a beam.
            ''' That line spans the wale's length and starts at its plan distance from
            ''' refWallSegStart. Type 1 adds nothing beyond the frame, and other types draw truss
            ''' beams.
            ''' </summary>
            Public Shared Function RenderWaleBlockSide(ByRef dp As DeepExProject, ByRef wale As WaleSegmentDx, ByVal RenderLabels As Boolean, ByVal renderFrames As Boolean, ByVal renderDisabled As Boolean, ByRef rPLATEcuts As List(Of Object), ByRef refWallSegStart As Vertex) As CalnotoCad.classEntitiesCollection
                Dim rectCUTblock As List(Of MOD_DXF_ELEVATION_TOOLS.RectBlock2d) = MOD_DXF_ELEVATION_TOOLS.RectBlock2d.ConvertFromOBJ(rPLATEcuts)
                Dim sb As New CalnotoCad.classEntitiesCollection
                If renderFrames Or renderDisabled Then

                    Dim pnt1 As New CalnotoCad.sVertexType(0, wale.Dimension.z / 2, 0)
                    Dim pnt2 As New CalnotoCad.sVertexType(wale.Dimension.x, wale.Dimension.z / 2, 0)
                    Dim pnt3 As New CalnotoCad.sVertexType(0, -wale.Dimension.z / 2, 0)
                    Dim pnt4 As New CalnotoCad.sVertexType(wale.Dimension.x, -wale.Dimension.z / 2, 0)
                    Dim pl As New CalnotoCad.sPolylineType() With {
                                               .closed = True,
                                               .color = 5,
                                               .layer = LayerNames.LayerWales
                                           }
                    pl.addVertex(pnt1)
                    pl.addVertex(pnt3)
                    pl.addVertex(pnt4)
                    pl.addVertex(pnt2)
                    sb.addPolyline(pl)
                End If
                If Not renderDisabled Then


                    Dim ws As WaleSectionDx


                    ws = dp.GlobalProjectDB.GetWaleSectionByTag(wale.WaleSectionTag)
                    Dim CutRectMask As New MOD_DXF_ELEVATION_TOOLS.Split2DLine

                    If wale.Type = 0 Then


                        Dim bs As BeamSectionDx = dp.GlobalProjectDB.GetBeamSectionByTag(ws.BeamSectionTag)

                        Select Case ws.Type

                            Case 0
                                Dim AddBW_virtualDimStart, AddBW_virtualDimEnd As Double



                                ' A wale joined with connection type 1 at an end gives up the
                                ' depth of the joined wale at that end.
                                If wale.ConnectionTypeStart = 1 Then
                                    Dim wje As WaleSegmentDx = dp.CurrentModel.GetWaleConnectedAtStart(wale)
                                    If wje IsNot Nothing Then
                                        AddBW_virtualDimStart += wje.Dimension.z
                                    End If

                                End If
                                If wale.ConnectionTypeEnd = 1 Then
                                    Dim wje As WaleSegmentDx = dp.CurrentModel.GetWaleConnectedAtEnd(wale)
                                    If wje IsNot Nothing Then
                                        AddBW_virtualDimEnd += wje.Dimension.z
                                    End If

                                End If
                                ' Example: a plan distance of 3.0 from refWallSegStart,
                                ' Dimension.x 6, and a joined wale of depth 0.4 at the start only
                                ' give x1 3.4 and x2 9.0.
                                CutRectMask.x1 = Math.Sqrt(Math.Pow(refWallSegStart.x - wale.Transform.Position.x, 2) + Math.Pow(refWallSegStart.y - wale.Transform.Position.y, 2)) + AddBW_virtualDimStart
                                CutRectMask.x2 = CutRectMask.x1 + wale.Dimension.x - AddBW_virtualDimStart - AddBW_virtualDimEnd
                                CutRectMask.y1 = wale.Transform.Position.z

                                CutRectMask.y2 = CutRectMask.y1
                                Dim l2dMaskSplitwall As New List(Of MOD_DXF_ELEVATION_TOOLS.Split2DLine)
                                l2dMaskSplitwall = CutRectMask.CutLineFromHorizontalBlocks(rectCUTblock)
                                If l2dMaskSplitwall.Count > 0 Then
                                    For ij As Integer = 0 To l2dMaskSplitwall.Count - 1
                                        Dim wj As MOD_DXF_ELEVATION_TOOLS.Split2DLine = l2dMaskSplitwall.Item(ij)
                                        Dim distanceStart As Double = wj.x1
                                        Dim distanceL As Double = wj.x2 - wj.x1
                                        ' Pieces are drawn relative to the wale's start, because
                                        ' distanceStart - x1 + AddBW_virtualDimStart equals
                                        ' distanceStart minus the plain plan distance. A piece
                                        ' from 5.0 to 9.0 in the example above starts at 2.0 with
                                        ' length 4.0.
                                        Dim sbi As CalnotoCad.sSimpleBlock = Beams.renderWithCutsLegacy(bs, 0, distanceStart - CutRectMask.x1 + AddBW_virtualDimStart, 0, distanceL, 0, LayerNames.LayerBeams, True, 90 - wale.AngleStartHor, 90 + wale.AngleEndHor)
                                        sbi.rotateAll(90)
                                        sb.addSimpleBlock(sbi)


                                    Next
                                End If

                        End Select

                    ElseIf wale.Type = 1 Then

                    Else
                        'render as a truss
                        Dim beamsS As List(Of BeamTypeDx) = wale.Components.GetBeams()
                        For Each b As BeamTypeDx In beamsS

                            Dim sbi As CalnotoCad.sSimpleBlock = Beams.renderWithCutsLegacy(b.GetSection(), 0, 0, 0, b.GetLength(), 0, LayerNames.LayerBeams, True, 90, 90)
                            sbi.rotateAll(90)
                            sb.addSimpleBlock(sbi)
                        Next
                    End If

                End If
                Return sb
            End Function

            ''' <summary>
            ''' Block reference named after the wale's Tag, placed at its plan x and y and rotated
            ''' by 90 - Rotation.x degrees.
            ''' </summary>
            Public Shared Function CreateWaleReference(ByRef wale As WaleSegmentDx, ByVal blockName As String) As Object
                Dim rb As New CalnotoCad.sBlockReference() With {
                    .blockName = wale.Tag,
                    .position = New CalnotoCad.sVertexType(wale.Transform.Position.x, wale.Transform.Position.y, 0),
                     .rotation = -wale.Transform.Rotation.x + 90
                }
                Return rb
            End Function
            ''' <summary>
            ''' Side-view position: the wale's start in the segment's local frame, with local x and
            ''' z as drawing x and y, shifted by startPnt.
            ''' </summary>
            Public Shared Function CreateWaleReferenceSide(ByRef wale As WaleSegmentDx, ByRef wallseg As WallSegmentDx, ByRef startPnt As Vertex, ByVal blockName As String) As Object

                Dim pT As Vertex = wallseg.TransformWorldCoordsToLocal(wale.Transform.Position)

                Dim rb As New CalnotoCad.sBlockReference() With {
            .blockName = wale.Tag,
            .position = New CalnotoCad.sVertexType(pT.x + startPnt.x, pT.z + startPnt.y, 0)
        }
                Return rb
            End Function
        End Class

        Public Class Footings

            ''' <summary>
            ''' Plan block of a footing centered on its origin. It has an optional frame with a unit
            ''' circle, the slab rectangle, and each column as a rectangle at its own position in
            ''' color 9.
            ''' </summary>
            Public Shared Function RenderFootingBlock(ByRef dp As DeepExProject, ByRef FT As FootingsDx, ByVal RenderLabels As Boolean, ByVal renderFrames As Boolean) As CalnotoCad.classEntitiesCollection
                Dim c0 As New CalnotoCad.classEntitiesCollection

                Dim sb As CalnotoCad.sSimpleBlock


                If renderFrames Then
                    Dim p1 As New CalnotoCad.sVertexType(-0.5 * FT.FootingSlab.Dimension.x, -0.5 * FT.FootingSlab.Dimension.y, 0)
                    Dim p2 As New CalnotoCad.sVertexType(0.5 * FT.FootingSlab.Dimension.x, -0.5 * FT.FootingSlab.Dimension.y, 0)
                    Dim p3 As New CalnotoCad.sVertexType(0.5 * FT.FootingSlab.Dimension.x, 0.5 * FT.FootingSlab.Dimension.y, 0)
                    Dim p4 As New CalnotoCad.sVertexType(-0.5 * FT.FootingSlab.Dimension.x, 0.5 * FT.FootingSlab.Dimension.y, 0)

                    Dim pl As New CalnotoCad.sPolylineType() With {
                                               .closed = True,
                                               .color = 5,
                                               .layer = LayerNames.LayerWales
                                           }

                    pl.addVertex(p1)
                    pl.addVertex(p2)
                    pl.addVertex(p3)
                    pl.addVertex(p4)
                    c0.addPolyline(pl)
                    Dim c As New CalnotoCad.sCircleType(New CalnotoCad.sVertexType(0, 0, 0), 1)
                    c0.addEntity(c)
                End If


                sb = New CalnotoCad.sSimpleBlock("0", "ByLayer")

                'rectangle == Slab
                Dim Concrec As New DeepExLink.ConcreteTypeDx
                Concrec.Type = 0
                Concrec.H = FT.FootingSlab.Dimension.x
                Concrec.Bf = FT.FootingSlab.Dimension.y
                sb.addRectangle(-0.5 * FT.FootingSlab.Dimension.x, -0.5 * FT.FootingSlab.Dimension.y, Concrec.H, Concrec.Bf, "0")
                c0.addEntity(sb)

                For Each colItem As WallItemDx In FT.Columns
                    Dim sbcol As New CalnotoCad.sSimpleBlock("0", "ByLayer")
                    sbcol.addRectangle(colItem.Transform.Position.x, colItem.Transform.Position.y, colItem.Dimension.x, colItem.Dimension.y, "0")
                    Dim ent As CalnotoCad.sEntityGeneric = c0.addEntity(sbcol)
                    ent.color = 9
                Next

                Return c0

            End Function

            ''' <summary>
            ''' The rotation takes Rotation.z as it is, while building references negate it.
            ''' </summary>
            Public Shared Function CreateFootingReference(ByRef FT As FootingsDx, ByVal blockName As String) As Object

                Dim rb As New CalnotoCad.sBlockReference() With {
                                .blockName = FT.Tag,
                                .position = New CalnotoCad.sVertexType(FT.Transform.Position.x, FT.Transform.Position.y, 0),
                                .rotation = FT.Transform.Rotation.z
                            }
                Return rb

            End Function

        End Class

        Public Class Buildings

            ''' <summary>
            ''' Plan block of a building: an optional frame from the origin with a unit circle, then
            ''' each perimeter as a closed polyline that keeps its vertices' z.
            ''' </summary>
            Public Shared Function RenderBuildingBlock(ByRef dp As DeepExProject, ByRef BD As BuildingDx, ByVal RenderLabels As Boolean, ByVal renderFrames As Boolean) As CalnotoCad.classEntitiesCollection
                Dim c0 As New CalnotoCad.classEntitiesCollection

                If renderFrames Then
                    Dim p1 As New CalnotoCad.sVertexType(0, 0, 0)
                    Dim p2 As New CalnotoCad.sVertexType(BD.Dimension.x, 0, 0)
                    Dim p3 As New CalnotoCad.sVertexType(BD.Dimension.x, BD.Dimension.y, 0)
                    Dim p4 As New CalnotoCad.sVertexType(0, BD.Dimension.y, 0)

                    Dim pl As New CalnotoCad.sPolylineType() With {
                                               .closed = True,
                                               .color = 5,
                                               .layer = LayerNames.LayerWales
                                           }
                    pl.addVertex(p1)
                    pl.addVertex(p2)
                    pl.addVertex(p3)
                    pl.addVertex(p4)
                    pl.closed = True
                    c0.addEntity(pl)

                    Dim c As New CalnotoCad.sCircleType(New CalnotoCad.sVertexType(0, 0, 0), 1)
                    c0.addEntity(c)
                End If

                For Each perimeter As Polyline3D In BD.Perimeters

                    Dim pl As New CalnotoCad.sPolylineType()
                    For Each v As PolylineVertexDx In perimeter.VertexList
                        pl.addVertex(New CalnotoCad.sVertexType(v.x, v.y, v.z))
                    Next
                    pl.closed = True
                    c0.addEntity(pl)

                Next

                Return c0

            End Function

            ''' <summary>
            ''' Reference named after the building's Tag at its plan x and y, rotated by the negated
            ''' Rotation.z.
            ''' </summary>
            Public Shared Function CreateBuildingReference(ByRef BD As BuildingDx, ByVal blockName As String) As Object

                Dim rb As New CalnotoCad.sBlockReference() With {
                                .blockName = BD.Tag,
                                .position = New CalnotoCad.sVertexType(BD.Transform.Position.x, BD.Transform.Position.y, 0),
                                .rotation = -BD.Transform.Rotation.z
                            }
                Return rb

            End Function
        End Class

        ''' <summary>
        ''' Graph drawings: stacked diagrams of value axes drawn against a horizontal scale.
        ''' </summary>
        Public Class Graphs
            ''' <summary>
            ''' Draws every axis from index 1 onward as a diagram against the horizontal axis,
            ''' stacked 15 units apart from y 1: at 1, 16, 31 and so on. Axes(0) is not drawn as a
            ''' diagram here.
            ''' </summary>
            Public Shared Function RenderGraphBlock(ByRef dp As DeepExProject, ByRef graph As GraphDx, horDim As Double, ByVal RenderLabels As Boolean, ByVal renderFrames As Boolean) As CalnotoCad.classEntitiesCollection
                Dim num As Double = 15
                Dim sb As New CalnotoCad.classEntitiesCollection

                Dim t1 As New CalnotoCad.sTextType(graph.Tag, 0, 1, 1, 0, "DIMENSIONS", "ByLayer")
                sb.addEntity(t1)
                Dim y0 As Double = 1
                Dim hx As GraphAxisDx = graph.GetHorizontalAxis()
                For i As Integer = 1 To graph.Axes.Count - 1
                    Dim b1 As GraphAxisDx = graph.Axes(i)

                    Dim po As New CalnotoCad.sVertexType(0, y0, 0)
                    Dim ss As List(Of CalnotoCad.sSimpleBlock) = Graphs.renderDiagram(po, b1, hx, horDim, 1, 0.2, "DIAGRAM", True, True, False, True)
                    For Each si As CalnotoCad.sSimpleBlock In ss

                        sb.addEntity(si)
                    Next

                    If renderFrames Then
                        Dim c1 As New CalnotoCad.sCircleType(New CalnotoCad.sVertexType(0, 0, 0), 1.5)
                        sb.addEntity(c1)
                    End If
                    y0 += num

                Next


                Return sb

            End Function

            ''' <summary>
            ''' Renders one diagram with the same fixed options RenderGraphBlock uses and merges the
            ''' returned blocks into one.
            ''' </summary>
            Public Shared Function RenderAxis(ByRef insPnt As CalnotoCad.sVertexType, ByRef axis As GraphAxisDx, ByRef Laxis As GraphAxisDx, horDim As Double, ByVal txtHt As Double, ByVal layerName As String) As CalnotoCad.sSimpleBlock
                Dim sb As New CalnotoCad.sSimpleBlock(layerName, "ByLayer")

                For Each blk As CalnotoCad.sSimpleBlock In renderDiagram(insPnt, axis, Laxis, horDim, 1, txtHt, "GRAPHS", True, True, False, True)
                    sb.importFromSimpleBlock(blk)
                Next
                Return sb
            End Function

            ''' <summary>
            ''' Horizontal scale placed txtHt times 5 above insPnt, from minValue to maxValue. Each
            ''' stepValue gets a major tick and a number, followed by four minor ticks at fifths of
            ''' the step. No minor ticks follow a major tick equal to maxValue. Example: 0 to 20 in
            ''' steps of 5 at scale 1 gives majors at 0, 5, 10, 15 and 20, and minors at 1 to 4, 6
            ''' to 9 and so on.
            ''' </summary>
            Public Shared Function renderHorizontalScaleAxis(ByRef insPnt As CalnotoCad.sVertexType, minValue As Integer, maxValue As Integer, ByVal stepValue As Integer, ByVal horScale As Double, ByVal txtHt As Double, ByVal axisLabel As String, ByVal layerName As String, Optional ByVal style As Integer = 0) As CalnotoCad.sSimpleBlock
                Dim sb As New CalnotoCad.sSimpleBlock(layerName, "ByLayer")
                Dim minV As Integer = minValue
                Dim maxV As Integer = maxValue
                Dim stepV As Integer = stepValue
                Dim startFrom As Double = (minValue \ stepValue) * stepValue
                If (startFrom > minValue) Then startFrom -= stepValue
                Dim endAt As Double = (maxValue \ stepValue) * stepValue

                Dim Ym As Double = (txtHt * 5)
                Dim AxisZ As Double = insPnt.y + Ym
                Dim axisIns As CalnotoCad.sVertexType = New CalnotoCad.sVertexType(insPnt.x, AxisZ, 0)
                Dim axisStartX As Double = axisIns.x + (minV * horScale)
                Dim axisEndX As Double = axisIns.x + (maxV * horScale)
                Dim lineAxis As New CalnotoCad.slineType(axisStartX, AxisZ, axisEndX, AxisZ, "0", "ByLayer")
                sb.addEntity(lineAxis, False)
                Dim centrPt As CalnotoCad.sVertexType = lineAxis.getMidPoint

                Dim axText As New CalnotoCad.sTextType(axisLabel, centrPt.x, centrPt.y + 3 * txtHt, txtHt * 1.2, 0, layerName, "ByLayer") With {.alignment = 10}

                sb.addEntity(axText, False)
                Dim Yh As Double = txtHt * 2
                Dim cont As Integer = 0
                For i As Integer = minV To maxV Step stepV

                    Dim xCoords As Double = insPnt.x + (i * horScale)
                    Dim AxisValueAppend As New CalnotoCad.slineType(xCoords, AxisZ, xCoords, AxisZ - Yh, "0", "ByLayer")


                    Dim axText2 As CalnotoCad.sTextType = New CalnotoCad.sTextType(i.ToString() + " ", xCoords, AxisZ + (txtHt) * 0.5, txtHt, 0, layerName, "ByLayer")
                    axText2.alignment = 10
                    sb.addEntity(AxisValueAppend, False)
                    sb.addEntity(axText2, False)
                    ' The last major tick gets no minor ticks only when it lands exactly on maxV.
                    If (i <> maxV) Then
                        Dim HstepDivision As Double = horScale * stepV / 5
                        For k As Double = 1 To 4 Step 1


                            Dim AxisValueAppend2 As New CalnotoCad.slineType(xCoords + (HstepDivision * k), AxisZ, xCoords + (HstepDivision * k), AxisZ - Yh / 2, "0", "ByLayer")
                            sb.addEntity(AxisValueAppend2, False)
                        Next
                    End If
                    cont += 1
                Next

                Return sb
            End Function


            ''' <summary>
            ''' Span of the scale; getScale divides the drawing width by it.
            ''' </summary>
            Public Shared Function getScaleWidth(minScale As Integer, maxScale As Integer) As Double
                Return maxScale - minScale
            End Function

            ''' <summary>
            ''' Drawing units per value unit, or 1 when the span is zero so that there is no
            ''' division by zero.
            ''' </summary>
            Public Shared Function getScale(minScale As Integer, maxScale As Integer, availableWidth As Double) As Double
                Dim distanceVh As Object = getScaleWidth(minScale, maxScale)
                If distanceVh <> 0 Then
                    Return availableWidth / distanceVh
                Else
                    Return 1
                End If
            End Function

            Public Shared Function CreateGraphBlockReference(ByRef graph As GraphDx, ByVal blockName As String) As Object
                Dim rb As New CalnotoCad.sBlockReference() With {
                        .blockName = graph.Tag,
                        .position = New CalnotoCad.sVertexType(graph.Transform.Position.x, graph.Transform.Position.y, 0),
                        .rotation = -graph.Transform.Rotation.x + 90
                    }
                Return rb

            End Function

            ''' <summary>
            ''' One diagram: an optional scale axis, a polyline through the axis values, labels
            ''' where a value changes at the same x, and a half-transparent fill for style 1.
            ''' Returns the axis block, when drawn, followed by the main block.
            ''' </summary>
            Public Shared Function renderDiagram(ByRef insPnt As CalnotoCad.sVertexType, ByRef axis As GraphAxisDx, ByRef Laxis As GraphAxisDx,
                                                 availableWidth As Double, availableHeight As Double, ByVal txtHt As Double,
                                                 ByVal layerName As String, ByVal flagRenderAxis As Boolean,
                                                 ByVal flagRenderArrows As Boolean, ByVal flagRenderNegative As Boolean, ByVal flagRenderMinMax As Boolean) As List(Of CalnotoCad.sSimpleBlock)

                Dim ssb As New List(Of CalnotoCad.sSimpleBlock)

                Dim minV As Integer = 0
                ' maxV is availableWidth rounded to Integer, so horScale stays close to 1.
                ' Example: 12.4 gives maxV 12 and a scale of 12.4 / 12 = 1.0333.
                Dim maxV As Integer = availableWidth
                Dim stepV As Integer = 5
                Dim startValue As Double = 0
                Dim upperLimit As Double = 50
                Dim sbMain As New CalnotoCad.sSimpleBlock(layerName, "ByLayer")

                Dim horScale As Double = getScale(minV, maxV, availableWidth)


                Dim InsPtAdj As CalnotoCad.sVertexType = New CalnotoCad.sVertexType(insPnt.x - (minV * horScale), insPnt.y - startValue, 0)


                Dim InsPtAxis As CalnotoCad.sVertexType = New CalnotoCad.sVertexType(insPnt.x - (minV * horScale), insPnt.y, 0)

                If (flagRenderAxis) Then
                    Dim sbH As CalnotoCad.sSimpleBlock = renderHorizontalScaleAxis(InsPtAxis, minV, maxV, stepV, horScale, txtHt, axis.Name, "AXES", 1)
                    'need to be rendered at the top... scale axis
                    ssb.Add(sbH)
                End If
                ' GraphAttributes turns value indices into drawing offsets; this diagram reads the
                ' x, y and after-y values from it.
                Dim AttrVal As GraphAttributes = New GraphAttributes(Laxis, axis, Nothing, horScale, 0.01, 1, False, flagRenderNegative, False)

                'now we start rendering axis
                Dim pl As New CalnotoCad.sPolylineType()

                For jj As Integer = 0 To axis.Values.Count - 1
                    Dim pntv As CalnotoCad.sVertexType = New CalnotoCad.sVertexType(InsPtAdj.x + AttrVal.GetXvalue(jj), InsPtAdj.y + AttrVal.GetYvalue(jj), 0)
                    pl.addVertex(pntv)
                    ' With before and after values, a second vertex at the after-value is added
                    ' when it differs, which gives a vertical step. Both values are then labeled
                    ' with two decimals, and a label of 0.00 is not drawn.
                    If (axis.hasBeforeAfterValues) Then
                        Dim pntvAfter As CalnotoCad.sVertexType = New CalnotoCad.sVertexType(InsPtAdj.x + AttrVal.GetXvalue(jj), InsPtAdj.y + AttrVal.GetYvalueAfter(jj), 0)
                        If (Not pntv.checkCoincidence(pntvAfter, False, 0.000001)) Then
                            pl.addVertex(pntvAfter)

                            Dim PT0, PT1 As CalnotoCad.sVertexType
                            Dim labelGet0, labelGet1 As String

                            ' The two points are ordered by x before labeling, so labelGet0 always
                            ' belongs to the point with the smaller x.
                            If (pntv.x < pntvAfter.x) Then
                                PT0 = pntv
                                PT1 = pntvAfter
                                labelGet0 = String.Format("{0:0.00}", axis.GetValue(jj))
                                labelGet1 = String.Format("{0:0.00}", axis.GetAfterValue(jj))
                            Else
                                PT0 = pntvAfter
                                PT1 = pntv
                                labelGet0 = String.Format("{0:0.00}", axis.GetAfterValue(jj))
                                labelGet1 = String.Format("{0:0.00}", axis.GetValue(jj))
                            End If

                            Dim txtHtCalc As Double = txtHt / 2
                            Dim txButton As New CalnotoCad.sTextType(labelGet0, PT0.x, PT0.y - txtHtCalc / 2, txtHtCalc, 0, "DIMENSIONS", "ByLayer") With {.alignment = 11}
                            Dim txtTop As New CalnotoCad.sTextType(labelGet1, PT1.x, PT1.y - txtHtCalc / 2, txtHtCalc, 0, "DIMENSIONS", "ByLayer")
                            If txButton.text <> "0.00" Then
                                sbMain.addEntity(txButton, False)
                            End If

                            If txtTop.text <> "0.00" Then
                                sbMain.addEntity(txtTop, False)
                            End If

                        End If
                    End If

                Next

                sbMain.addEntity(pl, False)
                If (axis.Style = 1) Then
                    Dim fl As New CalnotoCad.sHatchType(pl) With {
                        .drawBoundary = False,
                        .fillAlpha = 50,
                        .exportToDXF = False
                    }
                    ' The fill follows the polyline and closes back to the baseline, first at the
                    ' last x and then at the origin.
                    fl.addVertex(New CalnotoCad.sVertexType(InsPtAdj.x + AttrVal.GetLastXvalue(), InsPtAdj.y, 0))

                    fl.addVertex(New CalnotoCad.sVertexType(InsPtAdj.x, InsPtAdj.y, 0))


                    sbMain.addEntity(fl, False)

                End If

                ssb.Add(sbMain)

                Return ssb


            End Function

        End Class
    End Class


End Class
End Namespace
