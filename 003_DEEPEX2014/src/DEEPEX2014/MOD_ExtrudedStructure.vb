Imports GeometryLib
Imports Clipper2Lib

Namespace DEEPEX2014
Partial Public Module MOD_ExtrudedStructure
    Partial Public Class ExtrudedStructure
        ''' <summary>
        ''' Shared across all structures. ReadXMLlist fills it only while it is 0.
        ''' </summary>
        Public Shared qMax As Double = 0.0
        Public Name As String
        Public GoogleID As String
        Public Mesh As SerializableMeshInfo 'In UTM coors (x = Z= Elevation)

        Public FootPrint As New MOD_ProjectAreas.ProjectArea     'Projected in UTM coordinates
        Public BaseEL As Double
        Public VertLatLong As New List(Of MOD_NodeClass.NODE)   'This is the original coorinates (Lat, Long, Z=Elev)
        Public VertProj As New List(Of MOD_NodeClass.NODE)      'This is the projected Coordinates (X, Y= UTM coordinates, Z=elevation)

        Public Triangles As New List(Of MeshTriangle)           'This is the information related to the triangles of the mesh
        Public Walls As New List(Of ExtrudedWall)

        Public Tslab As Double = 3.0    '[m]
        Public qLL As Double = 0.04     'This is for basement floor
        Public qDL As Double = 0.125    'This is for upper floors. Basement has different load inputs compared to upper floors
        Public Hfloor As Double = 14.0  'average height of each floor [m]
        Public gWall As Double = 0.15   'unit weight of wall
        Public tWall As Double = 1.0    'tickness of wall
        '-------------------
        Public MyDetect As New MOD_NewDrawingFunctions.DetectionPath    'This is just for plotting
        Public TopEL As Double         'Elevation of the top of the structure
        ''' <summary>
        ''' Starts at -1 for every new structure.
        ''' </summary>
        Public Deactivate As Integer = -1
        Public KeepExternalWalls As Boolean
        '----------------
        Public AveLocation As New MOD_NodeClass.NODE(False)
        Public Radius As Double
        '-------------
        Public BasementH As Double = 0.0    'Height of basement section below DTM
        '-----------------------------------------------------------
        Public UseUserSpecifiedFootingPressure As Boolean
        Public qFOOT As Double       '-> This can be given as an input
        Public UseUserSpecifiedSlabPressure As Boolean
        Public qSLAB As Double       '-> This can be given as an input
        '-----------------------------------------------------------
        'BUILDING DAMAGE MODULE
        '''''''''''''''''''''''
        'Building Type: 0-> Regular Concrete Building e.g., connection to pipelines
        '               1-> Steel Building e.g., connection to pipelines
        '               2-> Simple Timber building e.g., connection to gast transmission pipelines
        '               3-> Wall bearing (Wooden house) - Not rebar
        'New rules based on the nature of the building used to damage cost evaluation
        Public BuildingType As Integer
        '-> Germany building cost information based on 2023 IOK data
        Public Const BuildingType_Concrete As Integer = 0
        ''' <summary>
        ''' These values match the BuildingType codes listed above.
        ''' </summary>
        Public Const BuildingType_Steel As Integer = 1
        Public Const BuildingType_Timber As Integer = 2
        Public Const BuildingType_WallBearing As Integer = 3
        '--
        Public DamageAnalysisMode As Integer        'Mode = 0-> Continuous footing with eL/H
        '                                                  1-> Collapse rotational capacity
        'Depenging on the mode, the damage analysis status of the model will change
        Public DSindex As Integer                'DSindex -> -1 = NOT YET CHECKED, 0 = NO DAMAGE, 1 = DM1.. etc.
        Public eCrit As Double = 0.003
        Public ExtWallCritMatIndex As Integer = -1
        Public WallDamageResults As New List(Of MOD_BuildingDamage.BuildingWallSettlementResults)
        Public WallDamageSummary As New MOD_BuildingDamage.Building_SettlementDamage
        '---------------------------------------------------------------------------------------------
        Public DamageStageCosts As New List(Of MOD_BuildingDamageCostProfile.BuildingDamageCost)    '(0)-> slope 0.1->0.3, (1)-> slope 0.3->0.8, (2)-> slope 8+
        '--------------------------------------------------------------------------------------------------
        'Used in conjuction with the BMS module (But for structures)
        Public CategoryScore As New MOD_BuildingClassification.BuildingScoreClassification 'Critical/Urgent/Severe
        '--------------------------------------------------------------------------------------------------
        'Used in conjuction with the BMS module -> Determination of the action limit levels for structures used to define the action colors in MIL-BMS
        Public BasicDisplacementLimits As New MOD_BuildingClassification.BuildingDamageActionLevelLimitSet
        Public StrainActionLimits As New MOD_BuildingClassification.StrainRecommendationMonitoringCategoryList
        '-----------------------------------------------------------------------------------------------------------------------------------------------------
        'SENSOR RELATED INFORMATION AND SHARING
        Public AlertStatus As New MOD_SensorExtrudedStructureStatus.ExtrudedStructureAlertStatus
        Public Shared ShowAlertStatusColor As Boolean
        '-----------------------------------------------------------------------------------------
        'DAMAGE TRIANGLES
        Public ListOfBaseTriangles As New List(Of Integer)
        '-----------------------------------------------------------------------------------------
        Public Sub New()
            MyBase.New()

            FootPrint.Type = 0    '=0 <-> rectandlular, =1 polygonal
        End Sub
        '---------------------------------------------------------------------------------------------
        'HERE WE HAVE ALL THE FUNCTIONALITY OF DEALING WITH-analyzing different structures delivered 
        'as a mesh from any source (imported etc.)
        '
        'With the mesh information read from a *.3ds file, we have:
        'Vertices in 3D
        'Triangles information a indexes to the corresponding vertices

        'From that information, resulting from EARTHWORK/UNITY, we get:
        '1) A *.3ds file. We can get the wallls from there, and, more easily, from *.dxf file. This file contains vertices that tie to each other
        '   and we can automatically establish the walls of the structures as actual walls for FEA or other type of analyses
        '2) From that, we can get the mesh that can adapt to Mesh load definotion
        '3) From the *.dxf file we can also get the outline of the footprint of the building
        '4) From that, we can also delineate the actual buildign footprints

        Public Shared Function ReturnIndexFromList(ByRef L As List(Of ExtrudedStructure), ByRef IDtoMatch As String) As Integer
            ' Linear scan that returns the position of the first structure with a matching
            ' GoogleID, or -1 when there is none.
            Dim Index As Integer = -1
            For Each a In L
                Index = Index + 1
                If a.GoogleID = IDtoMatch Then
                    Return Index
                End If
            Next
            '----------------------------------

            Return -1
        End Function
        ''' <summary>
        ''' Returns the first structure with a matching GoogleID, or Nothing when none matches.
        ''' </summary>
        Public Shared Function ReturnFromList(ByRef L As List(Of ExtrudedStructure), ByRef IDtoMatch As String) As ExtrudedStructure
            Dim Index As Integer = -1
            For Each a In L
                Index = Index + 1
                If a.GoogleID = IDtoMatch Then
                    Return a
                End If
            Next
            '----------------------------------

            Return Nothing
        End Function
        Public Sub ImportFromDXF(ByRef baseFILE As String, OptSmartGenBasementAndSlab As Boolean,
                                                                ByRef MyI As MODprojectInfo.ProjectInformation,
                                                                ByRef P3 As MOD_3D_Project.Project3D_Deep,
                                                                ByRef latlongvectors As List(Of MOD_NodeClass.NODE),
                                                                ByRef triangles2 As List(Of MeshTriangle),
                                                                ByRef vectors As List(Of MOD_NodeClass.NODE))
            'FILENAME:
            Name = baseFILE
            '-------------------------------------------------------
            'Begin reading triangles
            Dim GL1 As List(Of MOD_NodeClass.NODE) = latlongvectors        'FLAT COORDINATES (LAT, LONG, Z) BUT XYZ is same for both 
            ' T1 and T2 are separate clones of the input triangles. ConsolidateMesh works on T1,
            ' while duplicate marking and the final Triangles list come from T2.
            Dim T1 As List(Of MeshTriangle) = MeshTriangle.CloneBasic(triangles2)
            Dim T2 As List(Of MeshTriangle) = MeshTriangle.CloneBasic(triangles2)
            '------------------------------------------------------------------------------------------------------------------------
            'From Unity to Project

            Dim Receiver As List(Of MOD_NodeClass.NODE) = GenerateProjectVertices(GL1, MOD_3D_Project.Project3D.MapRef.RefLatitude, MOD_3D_Project.Project3D.MapRef.RefLongitude, MOD_3D_Project.Project3D.GeneralInfo)
            ''-> RESULT IS VertProj
            Dim GeneratedVerticesForGeoMesh As List(Of MOD_NodeClass.NODE) = Receiver
            '-------------------------------------------------------------------------

            Dim DupLicateTris() As Integer

            ' Runs before the optional suggestions so that they can override Tslab.
            SetDefaultLoads(MyI)
            '-------------------------------------------------------------------------------------------------------------
            If Not (GL1 Is Nothing) And Not (T1 Is Nothing) Then
                '-----------------------------------------------------------------------
                For Each a In Receiver
                    AveLocation.X = AveLocation.X + a.X
                    AveLocation.Y = AveLocation.Y + a.Y
                Next
                ' The average takes Z from the first vertex only, not the mean. Receiver(0) needs
                ' at least one projected vertex, and an empty list throws here. X and Y are added
                ' onto AveLocation's current values before dividing.
                AveLocation.Z = Receiver(0).Z
                AveLocation.X = AveLocation.X / Receiver.Count
                AveLocation.Y = AveLocation.Y / Receiver.Count
                '-----------------------------------------------------------------------

                ConsolidateMesh(Receiver, GL1, T1)      'PARAMETERS: VertProj (GeneratedVerticesForMesh) AND Latlong vertices (GL1.. -> In consolidate Mesh GL1 
                '                                                                                              is the GeneratedVerticesForMesh that is actually used to check)
                DupLicateTris = MarkDuplicateTriangles(T2)      'DuplicateTriangles set prior
                '-----------------
                'This process should generaly work the first time running is actually a good step to:
                '1) Check duplicate triangles (it will need checking duplicate nodes anyway)
                'The first action here is to eliminate possible duplicates in the Triangles variable
                Dim NewT2 As New List(Of MeshTriangle)
                For i = 0 To T2.Count - 1
                    ' DupLicateTris is indexed in step with T2, so T2 must not change between
                    ' marking and this filter. Entries of zero or less are kept.
                    If DupLicateTris(i) <= 0 Then
                        NewT2.Add(T2(i))
                    End If
                Next
                T2 = NewT2
                'This process can go on a bit further and determine:
                '         T2.OutlineSides(i)
                'This information is used in future analysis for outlining actual walls of the structure for integration with google Maps
                '----------------------------------------------
                If OptSmartGenBasementAndSlab Then
                    ' SetDefaultLoads has already reset BasementH-related defaults and Tslab. The
                    ' suggestions below override them only when the option is set. They read TopEL
                    ' - BaseEL as those values stand before SetBaseAndTopElevations runs.
                    BasementH = SuggestedBasementHeight(MyI)
                    Tslab = SuggestedSlabThickness(MyI)
                End If
                '---------------------------------------------------------------------------------------------------------------
                '-----------------------------------------
                'The BaseEL is established in SetBaseAndTopElevations (based on ZMin of VertProj)
                SetBaseAndTopElevations()
                '----------------
                Triangles = T2
                CalculateNormals()      'These normals are UP!!!
                'Here we try and isolate walls. To do that we need FindOutline function.
                GenerateTriangleClearHeights()
                ' The slab pressure is thickness times concrete unit weight, for example 1.0 × 24
                ' = 24. Tslab must be final before this line.
                SetVerticalPressuresOnTriangles(Tslab * P3.Concrete(0).g)
                '----------------------------------
                'From here, we can go ahead and create additional information about the Triangles!!!
                'Access to the triangles() of the structure in furhter analysis

                GenerateExtudedWalls(MyI)        'Whether Creating Walls or not

                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                'Uniform Load on Non-Wall Triangles on top of the eventually created closed walls
                SetUniformSurchargesForNonWallTriangles(MyI)
                '---------------
                ''Determining the Walls through the notion of outline. What is outline?
                'Outline triangles can be immedediately identified from the geomesh
                '''''''''''''''''''''

                SetAverageLocationAndRadius()
            Else

            End If
            '------------------------------------------------
        End Sub
        Public Sub ImportFromUnityFiles(ByRef baseFILE As String, OptSmartGenBasementAndSlab As Boolean,
                                                                  ByRef MyI As MODprojectInfo.ProjectInformation,
                                                                  ByRef P3 As MOD_3D_Project.Project3D_Deep)
            'First Convert Readable Mesh file from baseFILE +_Serialized
            Dim SerializedMeshFile As String = baseFILE & "_Serialized.v"
            ' The serialized mesh is read before any other file is checked.
            Me.Mesh = _3DOBj.MeshUndump(SerializedMeshFile)
            '--------------------------------------------------------------
            'GET DEFAULTS FOR EXTRUDED STRUCTURE FROM PROJECT INFO AND USER SPECIFIED DEFAULT FROM UI
            SetDefaultLoads(MyI)
            '---------------------------------------------------------
            Dim FFileName As String = baseFILE & "_FootprintUnity.v"
            Dim GL1 As List(Of MOD_NodeClass.NODE)      'FLAT COORDINATES (LAT, LONG, Z) BUT XYZ is same for both 
            Dim T1 As List(Of MeshTriangle)
            Dim DupLicateTris() As Integer
            '--------------------------Get Name From Filename-----------------
            Dim IX1 As Integer = baseFILE.LastIndexOf("\")
            Dim IX2 As Integer = baseFILE.LastIndexOf("(")
            ' Expects the file name to end in " (ID)". The length drops the character just before
            ' "(". For "C:\d\Tower (abc12)" the Name is "Tower". With no "(" the length goes
            ' negative and Substring throws.
            Name = baseFILE.Substring(IX1 + 1, IX2 - IX1 - 2)
            IX1 = IX2
            IX2 = baseFILE.LastIndexOf(")")
            Me.GoogleID = baseFILE.Substring(IX1 + 1, IX2 - IX1 - 1)
            '-------------------------------------------------------
            If My.Computer.FileSystem.FileExists(FFileName) Then        'FOOTPRINT AREA
                Me.FootPrint.ReadFromTextFile(FFileName)
            End If
            '-------------------------------------------------------------
            'Begin reading triangles
            FFileName = baseFILE & "_GeomeshUnity.v"
            If My.Computer.FileSystem.FileExists(FFileName) Then        'GEOMETRY VERTICES - LAT LONG
                ' If this file or the triangle file is missing, GL1 or T1 stays Nothing and all
                ' mesh processing is skipped. Name, GoogleID, the footprint, the default loads and
                ' Mesh are still set.
                GL1 = ReadVerticesLatLong(MyI, FFileName)
            End If
            '-----------------------
            FFileName = baseFILE & "_TriUnity.v"
            If My.Computer.FileSystem.FileExists(FFileName) Then        'TRIANGLES INFORMATION
                T1 = ReadTriangleNodes(FFileName)
            End If
            '-------------------------------------------------------------------------------------------------------------
            If Not (GL1 Is Nothing) And Not (T1 Is Nothing) Then
                '------------------------------------------------------------------------------------------------------------------------
                'From Unity to Project
                Dim Receiver As List(Of MOD_NodeClass.NODE) = GenerateProjectVertices(GL1,
                                                        MOD_3D_Project.Project3D.MapRef.RefLatitude,
                                                        MOD_3D_Project.Project3D.MapRef.RefLongitude,
                                                        MyI)
                '-----------------------------------------------------------------------
                ConsolidateMesh(Receiver, GL1, T1)      'PARAMETERS: VertProj (GeneratedVerticesForMesh) AND Latlong vertices (GL1.. -> In consolidate Mesh GL1 
                '                                                                                              is the GeneratedVerticesForMesh that is actually used to check)
                DupLicateTris = MarkDuplicateTriangles(Triangles)      'DuplicateTriangles set prior
                '-----------------
                'This process should generaly work the first time running is actually a good step to:
                '1) Check duplicate triangles (it will need checking duplicate nodes anyway)
                'The first action here is to eliminate possible duplicates in the Triangles variable
                Dim NewT2 As New List(Of MeshTriangle)
                For i = 0 To Triangles.Count - 1
                    ' DupLicateTris was built from Triangles, so the list must stay unchanged
                    ' until this filter runs.
                    If DupLicateTris(i) <= 0 Then
                        NewT2.Add(Triangles(i))
                    End If
                Next
                Triangles = NewT2
                'This process can go on a bit further and determine:
                '         T2.OutlineSides(i)
                'This information is used in future analysis for outlining actual walls of the structure for integration with google Maps
                '----------------------------------------------
                If OptSmartGenBasementAndSlab Then
                    ' Here TopEL and BaseEL come from ReadVerticesLatLong, which takes them from
                    ' the vertex file elevations after any unit conversion.
                    BasementH = SuggestedBasementHeight(MyI)
                    Tslab = SuggestedSlabThickness(MyI)
                End If
                '---------------------------------------------------------------------------------------------------------------

                '----------------
                CalculateNormals()      'These normals are UP!!!
                'Here we try and isolate walls. To do that we need FindOutline function.
                GenerateTriangleClearHeights()
                ' Uses the Tslab that results from the optional suggestion above, so the order of
                ' the two steps matters.
                SetVerticalPressuresOnTriangles(Tslab * P3.Concrete(0).g)
                '----------------------------------
                'From here, we can go ahead and create additional information about the Triangles!!!
                'Access to the triangles() of the structure in furhter analysis

                GenerateExtudedWalls(MyI)       'This option only if "Create Walls" is selected

                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                'Uniform Load on Non-Wall Triangles on top of the eventually created closed walls
                SetUniformSurchargesForNonWallTriangles(MyI)
                '---------------
                ''Determining the Walls through the notion of outline. What is outline?
                'Outline triangles can be immedediately identified from the geomesh
                '''''''''''''''''''''

                SetAverageLocationAndRadius()
            Else

            End If
            '------------------------------------------------
        End Sub
        Public Shared Sub ImportPointsToSurface3D(ByRef latlongvectors As List(Of MOD_NodeClass.NODE), ByRef S As MOD_Surfaces3D.Surface3D, OptResetSurface As Boolean)
            Dim Receiver As List(Of MOD_NodeClass.NODE) = GenerateProjectVertices(latlongvectors, MOD_3D_Project.Project3D.MapRef.RefLatitude, MOD_3D_Project.Project3D.MapRef.RefLongitude, MOD_3D_Project.Project3D.GeneralInfo)
            '------------------------------------------------------------------------------------------------------------------------
            If OptResetSurface Then
                ' A reset only clears existing points. Otherwise the new points are appended to
                ' what the surface already holds.
                If Not (S.TopoPoints Is Nothing) Then
                    S.TopoPoints.Points.Clear()
                End If
            End If
            If S.TopoPoints Is Nothing Then
                ' A missing collection is created only when there are points to add. With no
                ' points the loop below does nothing.
                If Receiver.Count > 0 Then
                    S.TopoPoints = New ValriLix.TopoPointCollection
                End If
            End If
            '------------------
            For Each nd In Receiver
                S.TopoPoints.AddTopoPoint(New ValriLix.Entities.sTopoPoint With {
                                                                 .x = nd.X, .y = nd.Y, .z = nd.Z})
            Next
        End Sub
        ''' <summary>
        ''' Called on every import, so it overwrites the field initial values. qDL becomes 0.1 here,
        ''' not the 0.125 from the declaration.
        ''' </summary>
        Sub SetDefaultLoads(ByRef MyI As MODprojectInfo.ProjectInformation)
            qLL = 0.04     'This is for basement floor
            qDL = 0.1      'This is for upper floors. Basement has different load inputs compared to upper floors
            Hfloor = 14.0  'average height of each floor [m]
            gWall = 0.15   'unit weight of wall
            tWall = 1.0    'tickness of wall
            Tslab = 3.0    '[m]
            '--------------------------------------------------------------
            If MyI.UnitSystem > 1 Then      'We assume always loads are entered as kPa for distributed load and kN/m3 for unit weight
                ' For UnitSystem above 1, loads are given as 5 and 10 in the base unit and scaled
                ' by Tconv.S. gWall needs at least one entry in Project3D.Concrete.
                Dim Tconv As ModMain.UnitConversion = MOD_UnitConversions.DetermineUnitConvertor(MOD_UnitConversions.UnitConvert(1), MOD_UnitConversions.UnitConvert(MyI.UnitSystem - 1))
                qLL = 5 * Tconv.S       'This is for basement floor
                qDL = 10 * Tconv.S      'This is for upper floors. Basement has different load inputs compared to upper floors
                Hfloor = 3.2  'average height of each floor [m]
                tWall = 0.35    'tickness of wall
                gWall = MOD_3D_Project.Project3D.Concrete(0).g   'unit weight of wall
                '-----------------
                Tslab = 1.0    '[m]
            End If
        End Sub
        Public Shared Sub ImportFromFolder(ByRef MyFolder As String,
                                                ByRef B As List(Of ExtrudedStructure),
                                                OptGenBasements As Boolean,
                                                ByRef MyI As MODprojectInfo.ProjectInformation,
                                                ByRef P3 As MOD_3D_Project.Project3D_Deep)
            Dim files() As String = System.IO.Directory.GetFiles(MyFolder, "*.v")
            Dim LogL As New List(Of String)
            For Each fx In files
                If fx.EndsWith("_FootprintUnity.v") Then
                    ' 17 is the length of "_FootprintUnity.v". The footprint file alone triggers
                    ' an import, and the other Unity files are found from this base name.
                    Dim FileNameBase As String = fx.Substring(0, fx.Length - 17)
                    Try
                        Dim E As New ExtrudedStructure     'ExtrudedStructures defined
                        E.ImportFromUnityFiles(FileNameBase, OptGenBasements, MyI, P3)
                        ' Structures are matched by GoogleID and the first one found is kept. An
                        ' import that throws is caught, so one bad set of files does not stop the
                        ' rest of the folder.
                        If Not ExistsInList(E.GoogleID, B) Then
                            B.Add(E)
                        End If
                    Catch ex As Exception
                        LogL.Add(ex.ToString)
                    End Try
                End If
            Next
        End Sub
        Function ReadVerticesLatLong(ByRef MyI As MODprojectInfo.ProjectInformation, ByRef FNAME As String) As List(Of MOD_NodeClass.NODE)
            '=======================================================================================================================
            'Read Vertices from Unity File
            Dim ReceiverP As New List(Of MOD_NodeClass.NODE)
            Dim F1 As Integer = FreeFile()
            FileOpen(F1, FNAME, OpenMode.Input)
            Dim MyLine() As String
            Dim L As MOD_NodeClass.NODE
            Try
                While Not EOF(F1)
                    ' Column 0 goes to Y and column 1 goes to X, so the file stores the two plan
                    ' coordinates in the opposite order to the node. Text becomes Double by
                    ' implicit conversion, which follows the current culture's decimal separator.
                    MyLine = LineInput(F1).Split(",")
                    L = New MOD_NodeClass.NODE(False)
                    L.X = MyLine(1)
                    L.Y = MyLine(0)
                    L.Z = MyLine(2)
                    ReceiverP.Add(L)
                End While
                ' Dividing by 0.3048 turns metres into feet, so 10 becomes 32.81. This applies
                ' only when UnitSystem is 1.
                If MyI.UnitSystem = 1 Then
                    For i As Integer = 0 To ReceiverP.Count - 1
                        SetNodeZ(ReceiverP(i), ReceiverP(i).Z / 0.3048)
                    Next
                End If
            Catch ex As Exception
                FileClose(F1)
                Throw
            End Try
            If ReceiverP.Count > 0 Then
                ' BaseEL and TopEL are the lowest and highest Z of the vertices read. They stay
                ' unchanged when the file gives no vertices.
                BaseEL = ReceiverP(0).Z
                TopEL = ReceiverP(0).Z
                For Each ndx In ReceiverP
                    BaseEL = Math.Min(BaseEL, ndx.Z)
                    TopEL = Math.Max(TopEL, ndx.Z)
                Next
            End If
            FileClose(F1)
            '--------------------------------
            Return ReceiverP
        End Function
        Sub SetBaseAndTopElevations()
            ' With no projected vertices, BaseEL and TopEL keep their earlier values.
            If VertProj.Count > 0 Then
                BaseEL = VertProj(0).Z
                TopEL = VertProj(0).Z
                For Each ndx In VertProj
                    BaseEL = Math.Min(BaseEL, ndx.Z)
                    TopEL = Math.Max(TopEL, ndx.Z)
                Next
            End If
        End Sub
        Function ReadTriangleNodes(ByRef FNAME As String) As List(Of MeshTriangle)
            Dim ReceiverT As New List(Of MeshTriangle)
            Dim F1 As Integer = FreeFile()
            FileOpen(F1, FNAME, OpenMode.Input)
            Try
                Dim MyLine() As String
                Dim T As MeshTriangle
                While Not EOF(F1)
                    MyLine = LineInput(F1).Split(",")
                    T = New MeshTriangle
                    T.N1 = MyLine(0)
                    T.N2 = MyLine(1)
                    T.N3 = MyLine(2)
                    ReceiverT.Add(T)
                End While
            Catch ex As Exception
                FileClose(F1)
                Throw
            End Try
            FileClose(F1)
            '-------------------------
            Return ReceiverT
        End Function
        ''' <summary>
        ''' Maps the structure height (TopEL - BaseEL) to a basement height. Up to 20 gives 0, up to
        ''' 90 gives 10, up to 150 gives 24, up to 250 gives 35, and above that still 35. A height
        ''' of 100 gives 24. Zero or negative heights fall in the first band.
        ''' </summary>
        Public Function SuggestedBasementHeight(ByRef MyI As MODprojectInfo.ProjectInformation) As Double
            Dim DeptT(3) As Double
            Dim HT(3) As Double
            DeptT(0) = 20.0
            DeptT(1) = 90.0
            DeptT(2) = 150.0
            DeptT(3) = 250.0
            HT(0) = 0.0     'basement height
            HT(1) = 10
            HT(2) = 24
            HT(3) = 35
            '----------------------------------------------------------------------------------
            If MyI.UnitSystem > 1 Then
                ' Thresholds and results are both scaled by 0.3048, so the comparison
                ' and the result stay in one unit.
                For i = 0 To DeptT.GetUpperBound(0)
                    DeptT(i) = DeptT(i) * 0.3048
                    HT(i) = HT(i) * 0.3048
                Next
            End If
            '----------------------------------------------
            Dim StructureDepth As Double = Me.TopEL - Me.BaseEL
            For h = 0 To 3
                If StructureDepth <= DeptT(h) Then
                    Return HT(h)
                End If
            Next
            '----------------------------------
            Return HT(HT.GetUpperBound(0))
        End Function
        ''' <summary>
        ''' Same banding as SuggestedBasementHeight. Up to 50 gives 1.5, up to 90 gives 2.0, up to
        ''' 150 gives 3.0, and anything above gives 5.0.
        ''' </summary>
        Public Function SuggestedSlabThickness(ByRef MyI As MODprojectInfo.ProjectInformation) As Double
            Dim DeptT(3) As Double
            Dim HT(3) As Double
            DeptT(0) = 50.0
            DeptT(1) = 90.0
            DeptT(2) = 150.0
            DeptT(3) = 250.0
            HT(0) = 1.5     'basement H
            HT(1) = 2.0
            HT(2) = 3.0
            HT(3) = 5.0
            '----------------------------------------------------------------------------------
            If MyI.UnitSystem > 1 Then
                For i = 0 To DeptT.GetUpperBound(0)
                    DeptT(i) = DeptT(i) * 0.3048
                    HT(i) = HT(i) * 0.3048
                    ' Only the thicknesses are rounded, not the thresholds. 1.5 × 0.3048 = 0.4572
                    ' becomes 0.5.
                    HT(i) = Math.Round(HT(i), 1)
                Next
            End If
            '----------------------------------------------
            Dim StructureDepth As Double = Me.TopEL - Me.BaseEL
            For h = 0 To 3
                If StructureDepth <= DeptT(h) Then
                    Return HT(h)
                End If
            Next
            '----------------------------------
            Return HT(HT.GetUpperBound(0))
        End Function
        '=======================================================================================================================
        Public Shared Function ExistsInList(ByRef IdToMatch As String, ByRef B As List(Of ExtrudedStructure)) As Boolean
            ' A Nothing or empty list never contains the ID.
            If B Is Nothing Then Return False
            If B.Count = 0 Then Return False
            For Each a In B
                If a.GoogleID = IdToMatch Then
                    Return True
                End If
            Next
            Return False
        End Function
        '----------------------------------------------
        Public Shared Sub SaveXMLFileBroken(ByVal myBaseFolder As String, ByRef BaseFileName As String, ByRef MyEXT As String, ByRef TimeSavedS As String, ByRef MapImageFileName As String, ByRef L As List(Of ExtrudedStructure))
            Dim Nmax As Integer = 100
            '--------------------------------------------------------
            Try
                If Not My.Computer.FileSystem.DirectoryExists(myBaseFolder) Then
                    My.Computer.FileSystem.CreateDirectory(myBaseFolder)
                End If
            Catch ex As Exception
            End Try
            '-------------------------------------------------------- Drawing folder should be cleared from ALL files with this extension
            Try
                ' Every file with this extension is deleted before writing, so chunk files left
                ' from a longer earlier list cannot be reloaded later by GetAllFilesFromDirectory.
                ' Errors while deleting are ignored.
                Dim dirInfo As New IO.DirectoryInfo(myBaseFolder)
                Dim filesEPS() As System.IO.FileInfo = dirInfo.GetFiles("*." & MyEXT)
                For Each oFileInfo As System.IO.FileInfo In filesEPS
                    oFileInfo.Delete()
                Next
            Catch ex As Exception
            End Try
            '----------------------------------------------------------------
            Dim Index1 As Integer = 0
            Dim Index2 As Integer = L.Count - 1
            ' An empty list exits after the deletion, so the folder is left with no files of this
            ' extension.
            If Index2 < 0 Then Exit Sub
            Dim IndexF As Integer = 0
            Do While Index1 <= Index2
                IndexF = IndexF + 1
                Dim FNAME As String = "000" & IndexF     'RES0000.XML
                ' Keeps the last four characters of the padded counter: 1 becomes "0001" and 12
                ' becomes "0012".
                If FNAME.Length > 4 Then FNAME = FNAME.Substring(FNAME.Length - 4, 4)
                FNAME = myBaseFolder & "\" & BaseFileName & FNAME & "." & MyEXT
                SaveXMLFile(FNAME, "", TimeSavedS, "", L, Index1, Nmax)
                ' Each file holds Nmax + 1 structures (indices Index1 to Index1 + Nmax inclusive),
                ' so advancing by Nmax + 1 leaves no gap or overlap. With 250 structures and Nmax
                ' = 100 the files hold 0–100, 101–201 and 202–249.
                Index1 = Index1 + Nmax + 1
            Loop
        End Sub
        Public Shared Sub GetAllFilesFromDirectory(ByRef MyBaseFolder As String, ByRef MyEXT As String, ByRef L As List(Of ExtrudedStructure), ByRef MyI As MODprojectInfo.ProjectInformation)
            Dim dirInfo As New IO.DirectoryInfo(MyBaseFolder)
            Dim files() As System.IO.FileInfo = dirInfo.GetFiles("*." & MyEXT)
            For Each fx In files
                Try
                    ' Each file is read into its own list and then appended. A file that fails to
                    ' read is skipped. Structures with the same GoogleID in different files are
                    ' not filtered out.
                    Dim LL11 As New List(Of ExtrudedStructure)
                    GetFromXMLfile(fx.FullName, LL11, MyI)
                    If LL11.Count > 0 Then
                        L.AddRange(LL11)
                    End If
                Catch ex As Exception
                End Try
            Next
        End Sub
        Public Shared Sub SaveXMLFile(ByVal myFile1 As String, ByRef ResultsFileString As String, ByRef TimeSavedS As String, ByRef MapImageFileName As String, ByRef L As List(Of ExtrudedStructure), Optional i1 As Integer = -1, Optional Nmax As Integer = 100)
            Dim writer As Xml.XmlTextWriter

            Try
                ' Any failure to delete, such as the file not existing, is ignored. The writer
                ' then creates the file anew.
                My.Computer.FileSystem.DeleteFile(myFile1)    'This line deletes the previous file
            Catch ex As System.Exception
                'do nothing
            End Try

            writer = New Xml.XmlTextWriter(myFile1, System.Text.Encoding.UTF8)
            writer.WriteStartDocument(True)
            SaveXMLlist(writer, L, "ExtrudedStructures", i1, Nmax)
            writer.WriteEndDocument()
            writer.Close()


        End Sub
        Public Shared Function GetFromXMLfile(ByRef FileToOpen As String, ByRef L As List(Of ExtrudedStructure), ByRef MyI As MODprojectInfo.ProjectInformation) As Boolean
            IsCalculated = False
            Dim myNodeList As Xml.XmlNodeList
            Dim MyPath As String = FileToOpen.Substring(0, FileToOpen.Length - 5)
            '-----------------------------------------------------------------------------------
            myNodeList = ReturnXmlNodeList(FileToOpen, "/ExtrudedStructures")
            For Each myNode1 As Xml.XmlNode In myNodeList
                Select Case myNode1.LocalName
                    Case ("ExtrudedStructures")
                        ' ClearItems is False, so structures from this file are appended to L.
                        ReadXMLlist(myNode1.ChildNodes, L, MyI, False)
                End Select
            Next

            '---------------------------            
            If L.Count > 0 Then
                ' Returns True whenever L ends up non-empty, which includes items L already held
                ' on entry, since reading appends without clearing. Otherwise the function returns
                ' False.
                GetFromXMLfile = True
            End If
        End Function
        '======================================================================================================================
        Public Shared Sub SaveXMLlist(ByRef w As System.Xml.XmlWriter, ByRef L As List(Of ExtrudedStructure), ByRef GENNAME As String, Optional i1 As Integer = -1, Optional Nmax As Integer = 100)
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", GENNAME)
            Dim i = -1
            If i1 < 0 Then
                For Each LLx In L
                    i = i + 1
                    LLx.SaveToXML(w, i)
                Next
            Else
                Dim ID2 = L.Count - 1
                ' The range is inclusive and capped at the last item, so one call writes at most
                ' Nmax + 1 structures. With i1 = 101, Nmax = 100 and 250 items it writes 101 to
                ' 201. The index passed to SaveToXML is the position in the whole list, not in the
                ' chunk.
                ID2 = Math.Min(i1 + Nmax, ID2)
                For i = i1 To ID2
                    L(i).SaveToXML(w, i)
                Next
            End If
            w.WriteEndElement()

        End Sub
        Public Shared Sub ReadXMLlist(ByRef w1 As Xml.XmlNodeList, ByRef L As List(Of ExtrudedStructure), ByRef MyI As MODprojectInfo.ProjectInformation, Optional ClearItems As Boolean = True)
            If ClearItems Then
                ' Only the "ExtrudedStructure" children are read, and other nodes are ignored.
                L.Clear()
            End If
            For Each xnode As Xml.XmlNode In w1
                Select Case xnode.LocalName
                    Case Is = "ExtrudedStructure"
                        Dim LLx As New ExtrudedStructure
                        LLx.ReadFromXML(xnode.ChildNodes, MyI)
                        L.Add(LLx)
                End Select
            Next

            '-------------------------------------       
            'This is a memory container for storing the Qs in the particular choice of the objects.
            'It is used for rendering only
            If Not L Is Nothing Then
                ' qMax is Shared, so the value set from the first list read is kept for every
                ' later list until qMax is set back to 0.
                If qMax = 0 Then       'This is done just once when it is not set yet
                    SetQmax(L)
                End If
            End If
            '-----------------------------------------------------------------------------
        End Sub

    End Class
End Module
End Namespace
