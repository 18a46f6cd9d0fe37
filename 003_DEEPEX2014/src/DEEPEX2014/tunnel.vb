' Defines the base type for tunnel objects in the model. Four public fields carry shared settings,
' and every method is an empty overridable hook that a derived tunnel fills in for meshing, node
' and element creation, loads and filler, output writing and result import. Unlike the wall base,
' nothing here warns when an override is missing. Subs simply do nothing, and the two Functions
' reach their end and return Nothing.
Imports DEEPEX2014.MOD_DesignSectionClass

Namespace DEEPEX2014
Public Class tunnel
    ''' <summary>
    ''' Starts False, so a newly created tunnel is inactive until a caller sets it.
    ''' </summary>
    Public active As Boolean = False
    Public meshdensity As Double
    Public RigidInterface As Boolean
    ''' <summary>
    ''' Defaults to 1.0; this class never reads it, so its effect depends entirely on the overrides.
    ''' </summary>
    Public percentageinterface As Double = 1.0

    ''' <summary>
    ''' With no As clause and no Return, the result is Object and the base version yields Nothing;
    ''' both lists are ByRef, so an override can fill them or replace them.
    ''' </summary>
    Friend Overridable Function meshFieldSegments(ByRef arcsegments As List(Of meshArcSegment), ByRef segments As List(Of MeshSegment))
    End Function
    Friend Overridable Sub addFlowBoundaries(ByRef waterboundaries() As Integer, ByRef permeability() As Double)

    End Sub
    Friend Overridable Sub addFiller(ByRef matid As Integer, ByRef rho As Double, ByRef xcf As Double, ByRef ytop As Double, ByRef ybot As Double, ByRef theta As Double, ByRef thetabot As Double, ByRef isActive() As Boolean)

    End Sub
    Friend Overridable Sub addTrain(ByRef x1 As Double, ByRef y1 As Double, ByRef x2 As Double, ByRef y2 As Double, ByRef Fz() As Double, ByRef isActive() As Boolean)

    End Sub

    Friend Overridable Sub addLoads(ByRef x As Double, ByRef z As Double, ByRef isleft As Boolean, ByRef Fx() As Double, ByRef isActive() As Boolean)

    End Sub

    Friend Overridable Sub adjustPointOnExLining(ByRef x As Double, ByRef y As Double)

    End Sub


    Friend Overridable Sub AddinMesh(ByRef mesh As meshGMSH)
    End Sub
    Friend Overridable Sub createMeshRefinement(ByRef meshComp As Integer)

    End Sub

    Friend Overridable Sub adjustinterface(ByRef Nodes As List(Of FENode), ByRef SoilElements As List(Of FEquadTriangle), ByRef id As Integer, ByRef OldToNewMap() As Integer)

    End Sub

    Friend Overridable Sub CreateNodes(ByRef nodeid, ByRef Nodes)
    End Sub
    Friend Overridable Sub CreateElements(ByRef eleid As Integer)
    End Sub
    Friend Overridable Sub CreateInterfaceElements(ByRef eleid, ByRef DS, ByRef Boring, ByRef mysoils)
    End Sub
    Friend Overridable Sub AddComplementaryNodes(x, z)
    End Sub
    Friend Overridable Sub adjustNodesonRing(ByRef R As Double, ByRef Nodes As List(Of FENode))

    End Sub
    Friend Overridable Sub record(outputFile)
    End Sub
    ''' <summary>
    ''' Unlike the wall hook of the same name, tunnel stage recording takes the stage number stg
    ''' alongside the output target.
    ''' </summary>
    Friend Overridable Sub recordStage(outputFile, stg)
    End Sub
    Friend Overridable Sub recordFlowStage(outputFile, stg)
    End Sub
    Friend Overridable Sub InterfaceAdjustWall(ByRef SoilElement, ByRef Order)
    End Sub
    Friend Overridable Sub redimResults(ByRef tunnelinstance As MOD_Tunnels.TunnelInstance)

    End Sub
    Friend Overridable Sub importDisp(ByRef stg As Integer, ByRef wres As List(Of TunnelSegmentResults), ByRef sr As IO.StreamReader, ByRef ConvLD As Double, ByRef resetDisp As Boolean)
    End Sub
    Friend Overridable Sub importSoilLoss(ByRef url As String, ByRef soilnodenum As Integer, ByRef stg As Integer, ByRef soilloss As List(Of Double), ByRef resetDisp As Boolean)
    End Sub
    Friend Overridable Sub importInflow(ByRef trilist As List(Of ResultTriangle), ByRef stg As Integer, ByRef inflow As List(Of Double))

    End Sub

    Friend Overridable Sub importStress(ByRef stg As Integer, ByRef wres As List(Of TunnelSegmentResults), ByRef sr As IO.StreamReader)

    End Sub

    ''' <summary>
    ''' Returns Nothing when not overridden, which converts to False if tested as Boolean, so no
    ''' element reads as deactivated at any stage.
    ''' </summary>
    Public Overridable Function IsDeactivatedEle(eleid As Integer, stg As Integer)

    End Function
End Class
End Namespace
