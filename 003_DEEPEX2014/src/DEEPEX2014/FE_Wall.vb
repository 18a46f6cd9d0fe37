' Defines the base type for wall kinds in the finite-element model. Callers hold an FE_Wall and
' call its overridable members, and a derived class supplies the real geometry tests, meshing,
' node and element creation, output writing and result import. Query functions that are not
' overridden show a message box and return 0 or False. Build, record and import Subs that are not
' overridden do nothing, so a missing override either shows the message or passes without notice.
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MOD_WallElements

Namespace DEEPEX2014
Public Class FE_Wall
    ''' <summary>
    ''' Const inside a class is Private, so these wall-kind codes 0 and 1 are visible only within
    ''' this class and not to callers that set type.
    ''' </summary>
    Const BeamWall = 0
    Const Gravitywall = 1
    ''' <summary>
    ''' Holds the wall kind as a plain Integer, and nothing here checks it against the constants
    ''' above.
    ''' </summary>
    Public type As Integer
    Friend Overridable Sub addWallElement(ByVal wallelement As WallElement, ByVal EI As Double)
    End Sub

    ''' <summary>
    ''' Declared without an As clause, so the result is Object; the fallback 0 converts to False if
    ''' a caller treats it as Boolean.
    ''' </summary>
    Friend Overridable Function InWall(x, y)
        MsgBox("parent class error!!!")
        Return 0
    End Function
    Public Overridable Function getWallNode(xo, yo)
        MsgBox("parent class error!!!")
        Return 0
    End Function
    Friend Overridable Function inperimeteR(xo, yo)
        MsgBox("parent class error!!!")
        Return False
    End Function
    Friend Overridable Function inSegmentI(xo, yo, i)
        MsgBox("parent class error!!!")
        Return False
    End Function
    Friend Overridable Function withinperimeteR(xo As Double, yo As Double) As Boolean
        MsgBox("parent class error!!!")
        Return False
    End Function

    Friend Overridable Sub createMeshRefinement(Nsegments)
    End Sub
    Friend Overridable Sub AddinMesh(ByRef mesh As meshGMSH)

    End Sub

    Friend Overridable Sub AdjustMesh(ByRef meshpointsTemp As List(Of MeshNode), ByRef meshTrianglesTemp As List(Of meshTriangle))

    End Sub
    ''' <summary>
    ''' Every argument is ByRef, so an override can pass a found or new id back through nodeId as
    ''' well as returning a value; the base version changes none of them.
    ''' </summary>
    Friend Overridable Function GetExistingNodeId(ByRef orNodeList As List(Of FENode), ByRef NodeList As List(Of FENode), ByRef x As Double, ByRef y As Double, ByRef nodeId As Integer)
        MsgBox("parent class error!!!")
        Return 0
    End Function
    Public Overridable Sub AddComplementaryNodes(x, z)

    End Sub
    Friend Overridable Sub CreateNodes(ByRef nodeid, ByRef Nodes)

    End Sub
    Friend Overridable Sub CreateElements(ByRef eleid As Integer)

    End Sub

    Friend Overridable Sub CreateInterfaceElements(ByRef eleid, ByRef DS, ByRef Boring, ByRef mysoils)

    End Sub

    Friend Overridable Sub CreateWallElements(ByRef eleid)

    End Sub
    Friend Overridable Sub record(outputFile)

    End Sub
    Friend Overridable Sub deactivateElements(outputfile)

    End Sub
    Friend Overridable Sub deactivateNodes(outputfile)

    End Sub
    Friend Overridable Sub recordStage(outputFile)

    End Sub
    Friend Overridable Sub recordHydrostatic(rho_go, StageWaterTable, stg, outputfile)

    End Sub
    Friend Overridable Sub recordSteadyState(rho_go, StageWaterTable, stg, outputfile)

    End Sub
    Friend Overridable Sub InterfaceAdjustWall(ByRef SoilElement, ByRef Order)

    End Sub
    Friend Overridable Sub importDisp(ByRef stg As Integer, ByRef dx(,) As Double, ByRef dz(,) As Double, ByRef El() As Double, ByRef sr As IO.StreamReader, ByRef ConvLD As Double, ByRef resetDisp As Boolean)

    End Sub
    Friend Overridable Sub importStress(ByRef wid As Integer, ByRef DS As DesignSection, ByRef stg As Integer, ByRef wres As MOD_WallResults.WallResults, ByRef sr As IO.StreamReader)

    End Sub
End Class
End Namespace
