' Holds small shared data types: 2D and 3D points, the array buffers for section and wire drawing,
' and a line locator holding four integer coordinates.
Namespace DEEPEX2014
Public Class point2d
    Public x As double
    Public y As Double
    ''' <summary>
    ''' The parameters have no declared type, so they arrive as Object and are converted to Double
    ''' when assigned.
    ''' </summary>
    Sub New(ByVal x, ByVal y)
        Me.x = x
        Me.y = y
    End Sub
End Class
Public Class point3d
    Public x As Double
    Public y As Double
    Public z As Double
    Public L As Double
    ''' <summary>
    ''' L is 0 when the caller omits it.
    ''' </summary>
    Sub New(ByVal x, ByVal y, ByVal z, optional ByVal L=0)
        Me.x = x
        Me.y = y
        Me.z = z
        Me.L = L
    End Sub
End Class
Public Class SectionGraphicsStorage
    Public Sectionvertices() As Single
    
    Public Wirevertices() As Single
    
    Public Sectioncolors() As Single
    Public Sectionindices() As Integer
    Public SideIndices() As Integer
    
    Public Wirecolors() As Single
    Public Wireindices() As Integer
    Public WireSideIndices() As Integer
    
    
    Public Normals() As Single
    
    ''' <summary>
    ''' A new storage object starts with rendering style 0.
    ''' </summary>
    Public renderingstyle as Integer = 0
End Class
'----------------------------------------
Public Class LineLocator3Dgraphics
    Dim xs As Integer
    Dim ys As Integer
    Dim xf As Integer
    Dim yf As Integer

    Sub New()

    End Sub
    Public Sub generatePoints(ByRef x1 As Double, ByRef y1 As Double, ByRef z1 As Double, ByRef x2 As Double, ByRef y2 As Double, ByRef z2 As Double)
        
    End Sub
End Class
End Namespace
