Imports System.Collections.Generic

Namespace DEEPEX2014
Partial Module MOD_BIM_JSON_Export
Partial Class ExportDeepEX3DtoJSONBIM
    ''' <summary>
    ''' Information for an excavation stage including perimeter and metadata
    ''' </summary>
    Public Structure ExcavationStageInfo
        ''' <summary>
        ''' List of nodes forming the perimeter of the excavation stage
        ''' </summary>
        Public PerimeterNodes As List(Of NODE)

        ''' <summary>
        ''' Elevation of the excavation bottom (excluding bench and sump)
        ''' </summary>
        Public ExcavationElevation As Double

        ''' <summary>
        ''' Name/description of the excavation stage
        ''' </summary>
        Public StageName As String

        ''' <summary>
        ''' Sequence number of the stage (1-based)
        ''' </summary>
        Public StageNumber As Integer
    End Structure


    ''' <summary>
    ''' Detail level for reinforcement export
    ''' </summary>
    Public Enum ReinforcementDetailLevel
        ''' <summary>No reinforcement exported</summary>
        None

        ''' <summary>Descriptive representation with material properties only</summary>
        Descriptive

        ''' <summary>Fully detailed with individual rebar elements</summary>
        FullyDetailed

    End Enum

    ''' <summary>
    ''' Type of stage assignment of an element
    ''' </summary>
    Public Enum StageAssignmentType
        ''' <summary>
        ''' Values are set explicitly, so reordering the members does not change their numeric
        ''' values.
        ''' </summary>
        Construction = 0
        Removal = 1
    End Enum

    ''' <summary>
    ''' Types of wall section materials
    ''' </summary>
    Public Enum WallSectionMaterialType
        Steel
        Concrete
        Timber
        SteelConcrete
        ''' <summary>
        ''' Steel through SteelConcrete take 0 to 3 implicitly. An unassigned field therefore reads
        ''' as Steel, not Undefined, and Undefined has to be set explicitly.
        ''' </summary>
        Undefined = -1
    End Enum

    ''' <summary>
    ''' Structure to store walers material information
    ''' </summary>
    Private Structure WalerMaterialInfo
        Public WalerId As Integer
        ''' <summary>
        ''' Unset index fields stay 0, which looks the same as a real first index.
        ''' </summary>
        Public SteelMatIndex As Integer
        Public RebarMatIndex As Integer
        Public TimberMatIndex As Integer
        Public WalerName As String
        ''' <summary>
        ''' A new WalerMaterialInfo reports Steel, because value 0 is Steel. Undefined is -1.
        ''' </summary>
        Public WalerType As WalerMaterialType
    End Structure

    ''' <summary>
    ''' Types of waler materials
    ''' </summary>
    Public Enum WalerMaterialType
        Steel
        Concrete
        Timber
        ''' <summary>
        ''' As with wall sections, the default value 0 is Steel, so unknown walers must be given
        ''' Undefined explicitly.
        ''' </summary>
        Undefined = -1
    End Enum

    ''' <summary>
    ''' Structure to store strut material information
    ''' </summary>
    Private Structure StrutMaterialInfo
        Public StrutId As Integer
        Public SteelMatIndex As Integer
        Public StrutName As String
    End Structure

    ''' <summary>
    ''' Structure to store concrete strut material information
    ''' </summary>
    Private Structure ConcreteStrutMaterialInfo
        Public StrutId As Integer
        ''' <summary>
        ''' ConcreteMatIndex and RebarMatIndex default to 0 when unset, just like the steel index
        ''' fields.
        ''' </summary>
        Public ConcreteMatIndex As Integer
        Public RebarMatIndex As Integer
        Public StrutName As String
    End Structure

    ''' <summary>
    ''' Structure to store connector material information
    ''' </summary>
    Private Structure ConnectorMaterialInfo
        Public ConnectorId As Integer
        Public SteelMatIndex As Integer
        Public ConnectorName As String
        ''' <summary>
        ''' Unlike WalerType, the connector type is free text, and no enum restricts its values.
        ''' </summary>
        Public ConnectorType As String
    End Structure

    ''' <summary>
    ''' Structure to store the association of a material with a property set
    ''' </summary>
    Private Class MaterialAssociationInfo
        Public MaterialId As Integer
        Public PropertySetId As Integer
        Public Material As StructuralMaterial
        ' Kind of component the entry was stored for (4 anchors, 8 slabs); 0 for a plain material.
        Public ComponentType As Integer
        ' Index into the material list of its own type (Type 0 steel, 1 concrete, 2 rebar, 4 timber).
        Public ReadOnly Property MaterialIndex As Integer
            Get
                Return Material.Index
            End Get
        End Property
        Public ReadOnly Property MatIndex As Integer
            Get
                Return Material.Index
            End Get
        End Property
        Public ReadOnly Property SteelMatIndex As Integer
            Get
                Return If(Material.Type = 0, Material.Index, -1)
            End Get
        End Property
        Public ReadOnly Property ConcreteMatIndex As Integer
            Get
                Return If(Material.Type = 1, Material.Index, -1)
            End Get
        End Property
        Public ReadOnly Property TimberMatIndex As Integer
            Get
                Return If(Material.Type = 4, Material.Index, -1)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Structure to store coordinate transformation information for walers
    ''' </summary>
    Public Structure WalerCoordinateTransform
        ''' <summary>
        ''' The axes are NODE values used as direction vectors, not as mesh nodes.
        ''' </summary>
        Public Origin As NODE              ' Origin of local coordinate system (starting node of waler)
        Public LocalXAxis As NODE          ' Unit vector for local X-axis (width direction)
        Public LocalYAxis As NODE          ' Unit vector for local Y-axis (tangential direction)
        Public LocalZAxis As NODE          ' Unit vector for local Z-axis (vertical/depth direction)
        Public Length As Double            ' Length of waler in X-direction
    End Structure

End Class
End Module
End Namespace
