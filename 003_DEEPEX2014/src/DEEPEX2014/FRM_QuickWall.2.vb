Imports System.Xml

Namespace DEEPEX2014
Partial Public Class FRM_QuickWall
    Inherits System.Windows.Forms.Form

    Private Wtemp As New MOD_Walls.Wall
    Dim WtempI As New MOD_WallTemplate.WallInstance
    Private UserChangedVals As Boolean = False
    Private OptionEditWallElementB As Boolean = False
    Dim IsInitializing As Boolean = True

    ''' <summary>
    ''' The constructor never reads xDoc or node itself. It only hands them on to
    ''' AddControlFormToXml.
    ''' </summary>
    Public Sub New(ByRef xDoc As XmlDocument, ByRef node As XmlElement)

        ' Chiamata richiesta dalla finestra di progettazione.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        InitFormLocale()
        ' This must stay after InitializeComponent, because the controls it registers under node
        ' are created there. Until then, Me has no controls to register.
        AddControlFormToXml(Me, xDoc, node)

    End Sub

End Class
End Namespace
