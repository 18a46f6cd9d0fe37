Namespace DEEPEX2014
''' <summary>
''' A node of the p-y pile model written as an OpenSees script to file number 1 (see
''' PyPile). The pile runs along z; D is the pile width at the node and ProjectionLength the
''' pile length that the node's soil spring stands for, so a spring force divided by it is a
''' reaction per length. Px, Pz and Myy are the nodal loads.
''' </summary>
Public Class meshNodePY
    Public id As Integer
    Public x As Double
    Public y As Double
    Public z As Double
    Public D As Double
    Public ProjectionLength As Double
    Public Px As Double
    Public Pz As Double
    Public Myy As Double

    Public Sub New()
    End Sub
    Public Sub New(ByVal id As Integer, ByVal x As Double, ByVal y As Double, ByVal z As Double, ByVal D As Double, ByVal ProjectionLength As Double)
        Me.id = id
        Me.x = x
        Me.y = y
        Me.z = z
        Me.D = D
        Me.ProjectionLength = ProjectionLength
    End Sub

    ''' <summary>2D model (ndm 2): the node in the x-z plane.</summary>
    Public Sub recordNode()
        PrintLine(1, "node" & vbTab & id & " " & x & " " & z)
    End Sub
    Public Sub recordNode3D()
        PrintLine(1, "node" & vbTab & id & " " & x & " " & y & " " & z)
    End Sub
    ''' <summary>1 restrains the dof, 0 leaves it free (ux, uz, ry).</summary>
    Public Sub recordfixity(ByVal fx As Integer, ByVal fz As Integer, ByVal fr As Integer)
        PrintLine(1, "fix" & vbTab & id & " " & fx & " " & fz & " " & fr)
    End Sub
    Public Sub recordfixity3D(ByVal fx As Integer, ByVal fy As Integer, ByVal fz As Integer, ByVal rx As Integer, ByVal ry As Integer, ByVal rz As Integer)
        PrintLine(1, "fix" & vbTab & id & " " & fx & " " & fy & " " & fz & " " & rx & " " & ry & " " & rz)
    End Sub
    ''' <summary>Written inside a load pattern; a node without load writes nothing.</summary>
    Public Sub recordPointLoad()
        If Px = 0 And Pz = 0 And Myy = 0 Then Exit Sub
        PrintLine(1, "load" & vbTab & id & " " & Px & " " & Pz & " " & Myy)
    End Sub
    ''' <summary>
    ''' Records the pseudo-time (the load factor of the unit reference load, i.e. the force) and
    ''' the x displacement of this node, the two columns read back from PushoverOut.out.
    ''' </summary>
    Public Sub recordDispRecorder()
        PrintLine(1, "recorder Node -file PushoverOut.out -time -node " & id & " -dof 1 disp")
    End Sub
End Class
End Namespace
