Namespace DEEPEX2014.CalnotoCad

''' <summary>
''' List of layers needed for the settings,drawing,editing of deepex2.dxf files
''' </summary>
<Serializable()>
Public Class DeepXdxfSettings


    ''' <summary>
    ''' String containing the version of program!
    ''' </summary>
    Public Property versionString As String
    ''' <summary>
    ''' Version Number
    ''' </summary>
    Public Property versionNumber As Integer


#Region "settings 1-4 classes"
    ''' <summary>
    ''' viewport drawing settings view 1
    ''' </summary>
    Public Property view1settings As classProjectSettings

    ''' <summary>
    ''' viewport drawing settings view 2
    ''' </summary>
    Public Property view2settings As classProjectSettings

    ''' <summary>
    ''' viewport drawing settings view 3
    ''' </summary>
    Public Property view3settings As classProjectSettings

    ''' <summary>
    ''' viewport drawing settings view 4
    ''' </summary>
    Public Property view4settings As classProjectSettings

#End Region

#Region "settings 1-4 layers lists"

    ''' <summary>
    ''' list of layers used in 1
    ''' </summary>
    Public Property view1layers As List(Of sLayerClass)


    ''' <summary>
    ''' Layers for view 2. No list here has an initializer, so each stays Nothing until it is
    ''' assigned.
    ''' </summary>
    Public Property view2layers As List(Of sLayerClass)

    Public Property view3layers As List(Of sLayerClass)

    ''' <summary>
    ''' Layers for view 4. The class is marked Serializable, so for binary serialization the element
    ''' type must be serializable too.
    ''' </summary>
    Public Property view4layers As List(Of sLayerClass)

#End Region

End Class
End Namespace
