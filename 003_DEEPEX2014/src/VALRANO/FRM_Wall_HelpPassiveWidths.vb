' Shows a help window on the wall width parameters S, Sact and Spass. One constructor builds and
' localizes the form and hands it, with the given XML document and node, to AddControlFormToXml
' without showing it; the parameterless one localizes it and then shows it modally itself.
Imports System.Xml

Namespace DEEPEX2014
Public Class FRM_Wall_HelpPassiveWidths


    Sub New(ByRef xDoc As XmlDocument, ByRef node As XmlElement)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()
        AddControlFormToXml(CType(Me, Form), xDoc, node)

    End Sub

    ''' <summary>
    ''' Creates a new instance of the class
    ''' </summary>
    Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()

        ' Only when LangNumber is 1 is the label text replaced by this Italian explanation of S,
        ' Sact and Spass; other values keep the text from the designer and localization.
        If LangNumber = 1 Then
            Dim msgText As String
            msgText = "S       = Spaziatura orizzontale S; nel caso di berlinesi corrisponde al passo dei pali. Il parametro S è utilizzato per tutte le pressioni al di sopra della quota di fondo scavo" & vbCrLf
            msgText = msgText & "Sact  = Larghezza della zona in corrispondenza della quale applicare la spinta attiva e la pressione dell'acqua. Nell'analisi all'equilibrio limite questo parametro è utilizzato " & vbCrLf
            msgText = msgText & "           per modificare sia la pressione del terreno che quella dell'acqua. Nell analisi NL, Sact è usata per modificare soltanto la pressione dell'acqua (sia a monte che a valle)." & vbCrLf
            msgText = msgText & "Spass=  Larghezza della zona in corrispondenza della quale applicare la spinta passiva. Nell'analisi NL questo parametro è usato per modificare anche la spinta attiva;" & vbCrLf
            msgText = msgText & "           questo perchè dai risultati delle prove sperimentali si evince che l'effetto arco che si sviluppa tra i pali è lo stesso sia per la spinta attiva che per quella passiva." & vbCrLf
            msgText = msgText & "NB:     Per le sezioni continue (palancolate metalliche, pali secanti, allineati, diaframmi) in molti casi S= Sact = Spass"
            Label1.Text = msgText

        End If
        ' ShowDialog blocks inside the constructor, so New returns only after the window is hidden
        ' or closed.
        Me.ShowDialog()

    End Sub

    Private Sub InitFormLocale()
        ' Any localization error is swallowed, so the form still opens with its designer text.
        Try
            MOD_Localization.InitFormLocale(CType(Me, Form))
        Catch ex As Exception

        End Try

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Hiding the form is enough to make the ShowDialog call in the parameterless constructor
        ' return.
        Me.Hide()

    End Sub
End Class
End Namespace
