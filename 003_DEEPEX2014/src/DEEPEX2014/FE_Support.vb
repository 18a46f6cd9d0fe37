' Base class for supports in the finite-element model, holding a tag and an active flag. Its
' Overridable members have default bodies: getters show a message and return -1 (getNode returns
' 0), and the meshing, node, element, output and import steps do nothing. A support type therefore
' overrides only the steps it takes part in. The two shared helpers find a wall by index,
' searching regular walls before gravity walls.
Imports DEEPEX2014.MOD_Supports
Imports System.IO
Imports DEEPEX2014.MOD_WallElements

Namespace DEEPEX2014

    Friend Class FE_Support
        Public tag As String
        Public active As Boolean
        ''' <summary>
        ''' These values match what getWalltype returns: 0 for a regular wall, 1 for a gravity wall.
        ''' </summary>
        Const isConnectedtoWall = 0
        Const isConnectedtoGravityWall = 1
        Public istieback As Boolean = False

        ''' <summary>
        ''' Any subclass that has no first wall connection and leaves this un-overridden gets a
        ''' message and -1 back, so callers must treat -1 as "none".
        ''' </summary>
        Public Overridable Function getwallindex1()
            MsgBox("support incorect wallindex1.")
            Return -1
        End Function

        Public Overridable Function getwallindex2()
            MsgBox("support incorect wallindex2.")
            Return -1
        End Function

        Public Overridable Function getxo()
            MsgBox("support incorect xo call.")
            Return -1
        End Function

        Public Overridable Function getxf()
            MsgBox("support incorect xf call.")
            Return -1
        End Function

        Public Overridable Function getyo()
            MsgBox("support incorect yo call.")
            Return -1
        End Function

        Public Overridable Function getyf()
            MsgBox("support incorect yf call.")
            Return -1
        End Function

        ''' <summary>
        ''' Empty by default, so a support type that adds no geometry can leave it as is.
        ''' </summary>
        Public Overridable Sub AddinMesh(ByRef mesh As meshGMSH, ByRef walls As List(Of FEwall), ByRef gravitywalls As List(Of FEgravityWall))

        End Sub

        ''' <summary>
        ''' Returns 0 rather than -1, unlike the coordinate getters.
        ''' </summary>
        Public Overridable Function getNode(ByVal xo As Double, ByVal yo As Double)
            MsgBox("support incorect getNode call.")
            Return 0
        End Function

        Public Overridable Sub createMeshRefinement(ByVal Nsegments As Integer, ByVal walls As List(Of FEwall), ByRef gravitywalls As List(Of FEgravityWall))

        End Sub

        Public Overridable Sub addMeshpointOnSlab(ByVal x As Double, ByVal y As Double)

        End Sub

        Public Overridable Sub CheckForNodesAboveSoil(ByVal walls As List(Of FEwall), ByRef gravitywalls As List(Of FEgravityWall), ByVal Surface As FEsurfaces)

        End Sub

        Public Overridable Sub meshfield(ByRef mesh As meshGMSH, ByRef lsoil As Double)

        End Sub

        Public Overridable Sub FindAddNodes(ByRef nodeid As Integer, ByRef Nodes As List(Of FENode), ByRef walls As List(Of FEwall), ByRef gravitywalls As List(Of FEgravityWall), ByRef heelblocks As List(Of FEgravityWall))

        End Sub

        Public Overridable Sub CreateElements(ByRef eleid As Integer)

        End Sub

        Public Overridable Sub CreateInterfaceElements(ByRef eleid, ByRef DS, ByRef Boring, ByRef mysoils)

        End Sub

        Public Overridable Sub record(ByVal outputFile As StreamWriter)

        End Sub

        Public Overridable Sub deactivateElements(outputfile As StreamWriter)

        End Sub

        Public Overridable Sub activateElements(outputfile As StreamWriter, stg As Integer)

        End Sub

        Public Overridable Sub recordStage(outputFile As StreamWriter, stg As Integer)

        End Sub

        ''' <summary>
        ''' Empty by default, so calling it on a support without an override reads nothing from sr.
        ''' </summary>
        Public Overridable Sub importDisp(ByRef stg As Integer, ByRef support As Support, ByRef sr As StreamReader, ByRef convLD As Double, ByRef resetdisps As Boolean)

        End Sub

        Public Overridable Sub import(ByRef stg As Integer, ByRef support As Support, ByRef sr As StreamReader)

        End Sub

        Public Overridable Sub addTAG(Tag As String)
            Me.tag = Tag
        End Sub

        ''' <summary>
        ''' Regular walls are searched first, so if an index appears in both lists the regular wall
        ''' wins. If nothing matches, the caller gets 0 after a message box and must not treat it as
        ''' a wall.
        ''' </summary>
        Function getWall(ByRef wallindex As Integer, ByRef walls As List(Of FEwall), ByRef gravitywalls As List(Of FEgravityWall))
            For i = 0 To walls.Count - 1
                If walls(i).WallIndex = wallindex Then
                    Return walls(i)
                End If
            Next
            For i = 0 To gravitywalls.Count - 1
                If gravitywalls(i).wallindex = wallindex Then
                    Return gravitywalls(i)
                End If
            Next
            MsgBox("error on wall/gravity wall selection.")
            Return 0
        End Function

        ''' <summary>
        ''' Uses the same search order as getWall, so the type returned always matches the object
        ''' getWall would return. An unknown index also returns 0, after a message.
        ''' </summary>
        Function getWalltype(ByRef wallindex As Integer, ByRef walls As List(Of FEwall), ByRef gravitywalls As List(Of FEgravityWall))
            For i = 0 To walls.Count - 1
                If walls(i).WallIndex = wallindex Then
                    Return 0
                End If
            Next
            For i = 0 To gravitywalls.Count - 1
                If gravitywalls(i).wallindex = wallindex Then
                    Return 1
                End If
            Next
            MsgBox("error on wall/gravity wall selection.")
            Return 0
        End Function
    End Class

End Namespace
