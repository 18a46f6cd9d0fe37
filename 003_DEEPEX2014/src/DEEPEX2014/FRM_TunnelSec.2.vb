Namespace DEEPEX2014
Partial Public Class FRM_TunnelSec
    Inherits System.Windows.Forms.Form

    Private WithEvents Button2N As Elegant.Ui.Button

    '  variabile generale che contiene tutte le sezioni   
    Private L As System.Collections.Generic.List(Of MOD_Tunnels.TunnelSection) = New List(Of MOD_Tunnels.TunnelSection)
    ''' <summary>
    ''' A new CADwindowTunnel is created for every form instance, before the constructor body runs.
    ''' </summary>
    Private WithEvents Cadwindow As CADwindowTunnel = New CADwindowTunnel()
    ''' <summary>
    ''' Starts False for every new form; nothing in the constructor changes it.
    ''' </summary>
    Private fire_linings As Boolean = False


    ''' <summary>
    ''' Both arguments are ByRef, so the caller's variables could be replaced, but this constructor
    ''' never reassigns them; it only passes them on with the form.
    ''' </summary>
    Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)
        ' Field initializers such as L and Cadwindow run right after this base call and before
        ' InitializeComponent, so they cannot rely on any control existing yet.
        MyBase.New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
        ' Must follow InitializeComponent, because the form's controls are created there and do
        ' not exist before it.
        MOD_Localization.InitFormLocale(Me)
        ' Aggiungere qualsiasi codice di inizializzazione dopo la chiamata InitializeComponent().
        MOD_Localization.AddControlFormToXml(Me, xDoc, node)
    End Sub
End Class
End Namespace
