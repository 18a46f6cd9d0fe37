' Holds one finite-element node: its real coordinates, a separate set of virtual coordinates,
' per-stage activity flags, and six displacement and rotation results. The virtual coordinates
' start equal to the real ones and are replaced through AddVirtualCoord. AddVirtualCoord does not
' set hasVirtualCoord, so callers must set that flag themselves.
Namespace DEEPEX2014
Public Class FEnode3D
    Public x As Double
    Public y As Double
    Public z As Double
    Public id As Integer
    Public Ndof As Integer
    Public SuperStructure As Boolean = False
    Public Active() As Boolean
    Public hasVirtualCoord As Boolean = False
    Public xv As Double
    Public yv As Double
    Public zv As Double
    'results
    Public ux As Double
    Public uy As Double
    Public uz As Double
    Public rx As Double
    Public ry As Double
    Public rz As Double

    Sub New(ByVal id As Integer, ByVal x As Double, ByVal y As Double, ByVal z As Double, ByVal Ndof As Integer)
        Me.id = id
        Me.x = x
        Me.y = y
        Me.z = z
        Me.Ndof = Ndof
        xv = x
        yv = y
        zv = z
    End Sub
    Public Sub AddVirtualCoord(ByVal xv As Double, ByVal yv As Double, ByVal zv As Double)
        Me.xv = xv
        Me.yv = yv
        Me.zv = zv
    End Sub

    ''' <summary>
    ''' The copy gets the id, real coordinates and Ndof, and gets the virtual coordinates only when
    ''' hasVirtualCoord is set. Active, SuperStructure, hasVirtualCoord and the results are left at
    ''' their defaults in the copy.
    ''' </summary>
    Public Function copyme() As Object
        Dim newone As FEnode3D = New FEnode3D(Me.id, Me.x, Me.y, Me.z, Me.Ndof)
        If Me.hasVirtualCoord Then
            newone.AddVirtualCoord(Me.xv, Me.yv, Me.zv)
        End If
        Return newone
    End Function
    Public Sub clearDisp()
        ux = 0
        uy = 0
        uz = 0
        rx = 0
        ry = 0
        rz = 0
    End Sub
End Class
End Namespace
