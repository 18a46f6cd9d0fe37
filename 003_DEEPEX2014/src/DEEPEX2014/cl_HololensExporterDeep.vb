' Converts a staged excavation project into the DeepExLink exchange model and supplies the tag,
' angle and unit helpers used along the way. The exporter first lets DeepExToHololensConverter
' build the project. It then walks each design section and, stage by stage, turns the left and
' right surface polylines into capped surface sections stored in the current model's stages.
' DeepExLinkUtils builds zero-padded text tags from indices and origin codes, and converts angles.
' Its scaling helpers read the conversion factor from the shared Project3D.GeneralInfo, so they
' depend on that global project being loaded.
Imports DeepExLink
Imports GeometryLibNet
Imports MOD_3D_Project
Imports MOD_DesignSectionClass
Imports MOD_DeepLinkProjectGenerator
Imports MOD_Walls
Imports MOD_WallTemplate

Namespace DEEPEX2014
Module cl_HololensExporterDeep
    ''' <summary>
    ''' Builds the project skeleton through the converter, then adds one site model per design
    ''' section. Stage surfaces are written into pr.CurrentModel.StagesList, so that list must hold
    ''' an entry for every stage index the inner loop reaches. Sections from all design sections
    ''' land in the same stage objects.
    ''' </summary>
    Friend Function extractHoloLinkDataDeprecated(ByRef P3 As Project3D_Deep) As DeepExProject
        Dim deepXConverter As New DeepExToHololensConverter()

        Dim pr As DeepExProject = deepXConverter.ExtractProject(P3)

        '=========================================================================================================================
        For i = 0 To P3.DesignSections.Length - 1
            Dim ds = P3.DesignSections(i)
            'For current design section is made a site model (here we call it ModelDx)
            Dim smd As New DeepExLink.SiteModelDx() With {.Name = ds.Name}
            '
            Dim wlSeg1 = DeepExLinkUtils.ExtractLegacyWallData(ds.Staging(0).MyWall)
            ' The surface items below use the same codes: 0 for the first item, 1 for a middle one
            ' and 2 for the last.
            wlSeg1.Positioning = 0
            If ds.UseRightWall Then
                Dim wlSeg2 = DeepExLinkUtils.ExtractLegacyWallData(ds.Staging(1).MyWall)
                wlSeg2.Positioning = 2
            End If
            '=========================================================================================================================
            Dim numberOfStage As Integer = ds.GetNumberOfStages()
            Dim stgDx As DeepExLink.StageDx
            'cycle over stages
            For j = 0 To numberOfStage
                ' The loop bound is inclusive: with GetNumberOfStages() = 3 it reads indices 0 to
                ' 3, four entries, from both StagesList and Staging(0).S.
                stgDx = pr.CurrentModel.StagesList(j)
                ' "D4" zero-pads the stage index, so j = 7 gives "SURF_SECTION_0007"; Tag and Name
                ' share the string.
                Dim sectionString As String = "SURF_SECTION_" + j.ToString("D4")

                Dim sectionSec As SurfaceSectionDx = New SurfaceSectionDx() With {.Tag = sectionString, .Name = sectionString}
                '
                Dim surfaceL = ds.Staging(0).S(j).SurfaceL
                ' The left surface always opens the section, so only it carries a start cap.
                Dim sLeft As New SurfaceSectionDx.SurfaceSectionItemDx() With {.CapStart = True, .CapEnd = False, .Positioning = 0, .SurfaceCategory = 0}
                For Each v In surfaceL
                    Dim vx As New DeepExLink.Vertex(v.X, v.Y)
                    sLeft.SurfaceLine.AddVertex(vx)
                Next
                sectionSec.SectionItems.Add(sLeft)
                '=====================================================================================================================
                Dim pos = 2
                Dim closing = True
                If ds.UseRightWall Then
                    pos = 1
                    closing = False
                End If
                Dim surfaceR = ds.Staging(0).S(j).SurfaceR
                Dim sRight As New SurfaceSectionDx.SurfaceSectionItemDx() With {.CapStart = False, .CapEnd = closing, .Positioning = pos, .SurfaceCategory = 0}
                For Each v In surfaceR
                    Dim vx As New DeepExLink.Vertex(v.X, v.Y)
                    sRight.SurfaceLine.AddVertex(vx)
                Next
                sectionSec.SectionItems.Add(sRight)

                ' Example: UseRightWall = True gives three items at positions 0, 1, 2 with caps
                ' start, none, end; False gives two items at 0 and 2.
                If ds.UseRightWall Then
                    Dim surfaceRR = ds.Staging(1).S(j).SurfaceR
                    Dim sRightRight As New SurfaceSectionDx.SurfaceSectionItemDx() With {.CapStart = False, .CapEnd = True, .Positioning = 2, .SurfaceCategory = 0}
                    For Each v In surfaceRR
                        Dim vx As New DeepExLink.Vertex(v.X, v.Y)
                        sRightRight.SurfaceLine.AddVertex(vx)
                    Next
                    sectionSec.SectionItems.Add(sRightRight)
                End If
                ' Each vertex keeps only the X and Y of a surface point, in the order the surface
                ' lists them.
                stgDx.AddSurfaceSection(sectionSec)
                '
            Next
            '=========================================================================================================================
            If ds.Supports IsNot Nothing Then
                For Each sup In ds.Supports
                    Dim isAct(sup.IsActive.Length) As Boolean
                    For k = 0 To sup.IsActive.Length - 1
                        isAct(k) = sup.IsActive(k)
                    Next
                Next
            End If
            '=========================================================================================================================
            Dim stgDx1 As DeepExLink.StageDx
            For Each stg In ds.Staging(0).S
                stgDx1 = New DeepExLink.StageDx() With {.Name = stg.Name}
            Next
            ' The site model enters the list carrying only its Name; the surface data built above
            ' lives in the current model's stages.
            pr.SiteModelList.Add(smd)
        Next

        '======================================================================================================================================================
        Return pr
    End Function

    Public Class DeepExLinkUtils
        ''' <summary>
        ''' Origin codes for GetBeamSectionTag. The hydraulic and concrete codes below reuse the
        ''' same numbers, so a code only has meaning with the function of its own family.
        ''' </summary>
        Public Const BEAM_ORIGIN_GLOBAL = 0
        Public Const BEAM_ORIGIN_STRUT = 1
        Public Const BEAM_ORIGIN_WALE = 2
        Public Const BEAM_ORIGIN_WALL = 3

        Public Const HYD_ORIGIN_WALE = 0
        Public Const HYD_ORIGIN_STRUT = 1

        Public Const CONCRETE_ORIGIN_GLOBAL = 0
        Public Const CONCRETE_ORIGIN_SUPPORT = 1
        Public Const CONCRETE_ORIGIN_WALES = 2
        Public Const CONCRETE_ORIGIN_WALLS = 3

        ''' <summary>
        ''' Level 0 gives "WALL_007" for index 7. Any other level is appended without padding, e.g.
        ''' index 7, level 12 gives "WALL_007_L12". Indices above 999 print all their digits, e.g.
        ''' 1234 gives "WALL_1234".
        ''' </summary>
        Public Shared Function GetWallTagByIndex(index As Integer, level As Integer)
            If level = 0 Then
                Return String.Format("WALL_{0:000}", index)
            Else
                Return String.Format("WALL_{0:000}_L{1:##0}", index, level)
            End If
        End Function
        Public Shared Function GetWallPerimeterTagByIndex(index As Integer)
            Return "WP_" + index.ToString("D3")
        End Function
        ''' <summary>
        ''' Builds on a perimeter tag, e.g. GetWallPerimeterTagByIndex(3) with index 12 gives
        ''' "WP_003_SEG_012".
        ''' </summary>
        Public Shared Function GetWallSegmentTagByIndex(perimeterTag As String, index As Integer)
            Return perimeterTag + "_SEG_" + index.ToString("D3")
        End Function
        Public Shared Function GetStageTagByIndex(index As Integer)
            Return "STAGE_" + index.ToString("D3")
        End Function
        Public Shared Function GetSurfaceTagByIndex(index As Integer)
            Return "SURFACE_" + index.ToString("D3")
        End Function

        ''' <summary>
        ''' Variable and fixed nodes with the same index get distinct tags, e.g. 42 gives "NV_00042"
        ''' or "N_00042".
        ''' </summary>
        Public Shared Function GetNodeTag(index As Integer, isVariableNode As Boolean) As String
            If isVariableNode Then
                Return "NV_" + index.ToString("D5")
            Else
                Return "N_" + index.ToString("D5")
            End If
        End Function
        Public Shared Function GetFootingTag(index As Integer)
            Return "FOOT_" + index.ToString("D5")
        End Function
        Public Shared Function GetBearingPlateTag(index As Integer)
            Return "BPLATE_" + index.ToString("D6")
        End Function
        ''' <summary>
        ''' An origin outside the four BEAM_ORIGIN codes keeps the "BMOTHR_" prefix. For example,
        ''' index 5 with origin 9 gives "BMOTHR_005", while origin 1 gives "BMSTR_005".
        ''' </summary>
        Public Shared Function GetBeamSectionTag(index As Integer, origin As Integer) As String
            Dim headerString = "BMOTHR_"
            Select Case origin
                Case BEAM_ORIGIN_GLOBAL
                    headerString = "BM_"
                Case BEAM_ORIGIN_STRUT
                    headerString = "BMSTR_"
                Case BEAM_ORIGIN_WALE
                    headerString = "BMWALE_"
                Case BEAM_ORIGIN_WALL
                    headerString = "BMWALL_"
            End Select
            Return headerString + index.ToString("D3")
        End Function

        ''' <summary>
        ''' Only HYD_ORIGIN_WALE (0) and HYD_ORIGIN_STRUT (1) get their own prefixes; any other code
        ''' gives "HYDOTHR_".
        ''' </summary>
        Public Shared Function GetHydraulicSectionTag(index As Integer, origin As Integer) As String
            Dim headerString = "HYDOTHR_"
            Select Case origin
                Case HYD_ORIGIN_STRUT
                    headerString = "HYDSTR_"
                Case HYD_ORIGIN_WALE
                    headerString = "HYDWALE_"
            End Select
            Return headerString + index.ToString("D3")
        End Function
        ''' <summary>
        ''' Picks the prefix the same way as the index overload but appends an existing tag, e.g.
        ''' BEAM_ORIGIN_WALE with "WALE_002" gives "BMWALE_WALE_002".
        ''' </summary>
        Public Shared Function GetBeamSectionTag(fatherTag As String, origin As Integer) As String
            Dim headerString = "BMOTHR_"
            Select Case origin
                Case BEAM_ORIGIN_GLOBAL
                    headerString = "BM_"
                Case BEAM_ORIGIN_STRUT
                    headerString = "BMSTR_"
                Case BEAM_ORIGIN_WALE
                    headerString = "BMWALE_"
                Case BEAM_ORIGIN_WALL
                    headerString = "BMWALL_"
            End Select
            Return headerString + fatherTag
        End Function

        ''' <summary>
        ''' Unknown origins fall back to "CSOTHER_"; CONCRETE_ORIGIN_WALLS with index 4 gives
        ''' "CSWALL_004".
        ''' </summary>
        Public Shared Function GetConcreteSectionTag(index As Integer, origin As Integer) As String
            Dim headerString = "CSOTHER_"
            Select Case origin
                Case CONCRETE_ORIGIN_GLOBAL
                    headerString = "CS_"
                Case CONCRETE_ORIGIN_SUPPORT
                    headerString = "CSSUP_"
                Case CONCRETE_ORIGIN_WALES
                    headerString = "CSWALE_"
                Case CONCRETE_ORIGIN_WALLS
                    headerString = "CSWALL_"
            End Select
            Return headerString + index.ToString("D3")
        End Function
        Public Shared Function GetWaleSectionTag(index As Integer) As String
            Return "WS_" + index.ToString("D3")
        End Function

        Public Shared Function GetSupportTag(index As Integer, type As Integer) As String
            Dim headerString = "SUP_"
            Return headerString + index.ToString("D3")
        End Function
        Public Shared Function GetWaleTag(index As Integer) As String
            Dim headerString = "WALE_"
            Return headerString + index.ToString("D3")
        End Function

        ''' <summary>
        ''' Computes (450 - ang) Mod 360, turning a counter-clockwise angle from +X into a clockwise
        ''' one from +Y: 0 gives 90, 90 gives 0 and 180 gives 270. Mod keeps the sign of the
        ''' dividend, so inputs above 450 come back negative, e.g. 500 gives -50.
        ''' </summary>
        Public Shared Function NormalizeAngle(ang As Double) As Double
            Dim a = ((-(ang - 90.0)) + 360.0) Mod 360.0
            Return a
        End Function
        ''' <summary>
        ''' Shifts the normalized angle by -90 and wraps it into (-180, 180], which amounts to
        ''' negating ang: 30 gives 60 - 90 = -30, and 200 gives 250 - 90 = 160. The wrap relies on
        ''' NormalizeAngle returning a value in [0, 360), i.e. ang of at most 450.
        ''' </summary>
        Public Shared Function GetUnityAngle(ang As Double) As Double
            Dim a = NormalizeAngle(ang) - 90.0
            If a > 180 Then
                Return a - 360
            Else
                Return a
            End If
        End Function

        ''' <summary>
        ''' Example: Math.PI / 2 gives 90; Deg2Rad below reverses it.
        ''' </summary>
        Public Shared Function Rad2Deg(angInRad As Double) As Double
            Return angInRad * (180.0 / Math.PI)
        End Function

        Public Shared Function Deg2Rad(angInDeg As Double) As Double
            Return angInDeg * (Math.PI / 180.0)
        End Function

        ''' <summary>
        ''' Produces one ConcreteDetailedSection per diaphragm section, in the same order; an empty
        ''' Diaphragm gives an empty list. Every section is set with segment index 0 and the same
        ''' fixed flags, and takes its materials and general info from p3.
        ''' </summary>
        Public Shared Function extractConcreteDetailSectionData(ByRef wl As MOD_Walls.Wall, ByRef p3 As Project3D_Deep) As List(Of MOD_ConcreteDetailSection.ConcreteDetailedSection)
            Dim segInd As Integer = 0
            Dim concreteSectionList As List(Of MOD_ConcreteDetailSection.ConcreteDetailedSection) = New List(Of MOD_ConcreteDetailSection.ConcreteDetailedSection)
            For Each wallSection In wl.Diaphragm
                Dim csd As MOD_ConcreteDetailSection.ConcreteDetailedSection = New MOD_ConcreteDetailSection.ConcreteDetailedSection()
                csd.SetFromConcreteSection(wallSection, 0.0, True, False, True, segInd, True, 1, p3.Concrete, p3.RebarSteel, p3.GeneralInfo)
                concreteSectionList.Add(csd)
            Next
            Return concreteSectionList
        End Function

        ''' <summary>
        ''' Fills only the transform position, a 2D vertex (X, Top), and the 3D dimension vertex;
        ''' the caller sets Positioning.
        ''' </summary>
        Friend Shared Function ExtractLegacyWallData(ByRef wl As WallInstance) As DeepExLink.WallSegmentDx
            Dim wbx As New DeepExLink.WallSegmentDx()
            With wbx
                .Transform = New DeepExLink.TransformDx() With {.Position = New DeepExLink.Vertex(wl.X, wl.Top)}
                .Dimension = New DeepExLink.Vertex(wl.S(), wl.W(), wl.L)  ' .GeometryWidth, GeometryDepth, GeometryHeight
            End With
            Return wbx
        End Function
        ''' <summary>
        ''' These helpers read the factor from the shared Project3D, not from a project passed as an
        ''' argument. convDXtoBig and convDXtoSmall are inverses: with a factor of 100, 2.5 becomes
        ''' 250 and back.
        ''' </summary>
        Friend Shared Function convDX() As Double
            Return Project3D.GeneralInfo.ConvDX
        End Function
        Friend Shared Function convDXtoBig(m As Double) As Double
            Return m * Project3D.GeneralInfo.ConvDX
        End Function
        Friend Shared Function convDXtoSmall(m As Double) As Double
            Return m / Project3D.GeneralInfo.ConvDX
        End Function
        ''' <summary>
        ''' Returns the integer code stored in the shared project's general info.
        ''' </summary>
        Friend Shared Function getUnitSystem() As Integer
            Return Project3D.GeneralInfo.UnitSystem
        End Function
    End Class

End Module
End Namespace
