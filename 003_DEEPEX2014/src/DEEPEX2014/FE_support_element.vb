' Base class for the support elements of the finite element model; it holds a text tag and an
' active flag that subclasses use. Each hook for meshing, node and element creation, rigid
' connections, stage output and result import does nothing here. A subclass overrides only the
' steps it takes part in, so callers can run every step on every element.
Imports System.Collections.Generic

Namespace DEEPEX2014
Class FE_support_element
    Public tag As String
    Public active As Boolean

    ''' <summary>
    ''' Elements start inactive; a stage must set active before recordStage writes connection lines
    ''' rather than deactivation lines.
    ''' </summary>
    Sub New()
        active = False
    End Sub
    Public Overridable Sub addTAG(ByVal Tag As String)
        Me.tag = Tag
    End Sub
    ''' <summary>
    ''' With no Return statement, the base version gives Nothing to callers such as
    ''' createRigidcConnections.
    ''' </summary>
    Public Overridable Function getNode(ByVal xo, ByVal yo)
    End Function
    Public Overridable Sub AddinMesh(ByRef mesh As meshGMSH)

    End Sub
    Public Overridable Sub add_Field(ByRef mesh As meshGMSH, ByVal lsoil As Double)
    End Sub
    Public Overridable Sub createMeshRefinement(ByVal Nsegments As Object)

    End Sub
    Public Overridable Sub addMeshpoint(ByVal x As Double, ByVal y As Double)

    End Sub
    Public Overridable Sub FindAddNodes(ByRef nodeid As Integer, ByRef Nodes As System.Collections.Generic.List(Of FENode), ByRef walls As List(Of FEwall))
    End Sub
    Public Overridable Sub CreateNodes(ByRef nodeid As Integer, ByRef Nodes As System.Collections.Generic.List(Of FENode))
    End Sub
    Public Overridable Sub AddComplementaryNodes(ByVal x, ByVal z)

    End Sub
    Public Overridable Sub CreateElements(ByRef eleid As Integer)

    End Sub
    Public Overridable Sub CreateInterfaceElements(ByRef eleid, ByRef DS, ByRef Boring, ByRef mysoils, ByRef supportelement)
    End Sub
    Public Overridable Sub createRigidcConnections(Supports As List(Of FE_Support), Supportelements As List(Of FE_support_element))
    End Sub

    Public Overridable Sub record(outputFile)

    End Sub
    Public Overridable Sub recordStage(outputFile, stg)

    End Sub
    Public Overridable Sub recordFlowAnalysis(ByRef structuralnodes() As Boolean)

    End Sub
    Public Overridable Sub import(ByRef stg As Integer, ByRef support As MOD_SupportElement.SupportElement, ByRef sr As IO.StreamReader)

    End Sub

    Public Overridable Sub importDisp(ByRef stg As Integer, ByRef support As MOD_SupportElement.SupportElement, ByRef sr As IO.StreamReader, ByRef convLD As Double, ByRef resetdisps As Boolean)
    End Sub
End Class
End Namespace
