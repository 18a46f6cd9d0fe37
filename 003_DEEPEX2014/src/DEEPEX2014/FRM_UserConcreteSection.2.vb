Imports Elegant.Ui
Namespace DEEPEX2014
Partial Public Class FRM_UserConcreteSection
    Public GetValues As Boolean = False
    ' DEFINIZIONI VARIABILI PER MOUSE MOVE ECC
    Dim COMM_Current As Integer = 0
    ''' <summary>
    ''' COMM_Current starts at 0, matching none of these draw command codes, so keep them distinct
    ''' and nonzero.
    ''' </summary>
    Dim COMM_Draw_RebarLine As Integer = 1              'GESTIONE DISEGNO ARMATURA
    Dim COMM_Draw_RebarSingle As Integer = 2            'GESTIONE DISEGNO ARMATURA
    Dim COMM_Draw_RebarCircle As Integer = 3            'GESTIONE DISEGNO ARMATURA


    Dim ClickIs As Integer = 0                          ' DISTINZIONE RESIZE INCASTRO FINESTRA GRAFICA
    Dim CUR_SEC_VIEW As Integer = 0                     ' DISTINZIONE LOAD SECTION VIEW


    ''' <summary>
    ''' InitializeComponent must run first, so the controls exist before InitFormLocale localizes
    ''' their texts.
    ''' </summary>
    Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)
        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        InitFormLocale(Me)
        AddControlFormToXml(Me, xDoc, node)


    End Sub
End Class
End Namespace
