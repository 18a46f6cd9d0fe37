' A settings dialog with two ways in. The XML constructor builds and localizes the controls and
' writes them into the given document under node, without showing the form. The other constructor
' copies the current design section's size standard and code indices into temp fields and applies
' Italian labels when LangNumber is 1. It then fills the controls, shows the form modally and
' disposes it, so the whole dialog session runs inside New.
Imports DeepEx

Namespace DEEPEX2014
Partial Public Class FRM_Settings
    Inherits System.Windows.Forms.Form

    Dim UserHasSpecifiedNewGeneralCodeSettingsB As Boolean = False
    Dim CodeSetting1 As Integer = -1

    Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)
        ' This call is required by the designer.
        InitializeComponent()
        InitFormLocale()

        ' Only this path writes controls to XML, and it never calls ShowDialog.
        AddControlFormToXml(Me, xDoc, node)

    End Sub

    Public Sub New(ByVal IsFirstTimeB As Boolean)
        ' This call is required by the designer.
        InitializeComponent()
        InitFormLocale()

        IsFirstTimeBB = IsFirstTimeB

        If IsFirstTimeBB Then

        End If

        ' Add any initialization after the InitializeComponent() call.

        'connect the data

        MySizeStandardTemp = Project3D.DesignSections(nDesignSection).SizeStandard
        ' Each value comes from Project3D.DesignSections at index nDesignSection, so that index
        ' must be valid before the form is built.
        SteelCodeIndexTemp = Project3D.DesignSections(nDesignSection).SteelCodeIndex
        ConcCodeIndexTemp = Project3D.DesignSections(nDesignSection).ConcCodeIndex
        MySupportConcCodeALLtemp = Project3D.DesignSections(nDesignSection).MySupportConcCodeALL
        MySupportConcCodeULTtemp = Project3D.DesignSections(nDesignSection).MySupportConcCodeULT
        MySupportSteelCodeALLtemp = Project3D.DesignSections(nDesignSection).MySupportSteelCodeALL
        MySupportSteelCodeULTtemp = Project3D.DesignSections(nDesignSection).MySupportSteelCodeULT

        If LangNumber = 1 Then

            TXT_Fonts.LabelText = "Font e dimensioni"
            CBX_Moment.LabelText = "Diagrammi del taglio e del momento"
            ' The list is cleared first so the Italian entries replace the designer items instead
            ' of being appended to them.
            CBX_Moment.Items.Clear()
            CBX_Moment.Items.Add("Contorno")
            CBX_Moment.Items.Add("Diagramma ombreggiato")
            CBX_Moment.Items.Add("Gradiente")

            CBX_Pressure.LabelText = "Diagrammi delle pressioni"
            CBX_Pressure.Items.Clear()
            CBX_Pressure.Items.Add("Contorno")
            CBX_Pressure.Items.Add("Linee con frecce")
            CBX_Pressure.Items.Add("Diagramma ombreggiato con frecce")
            CBX_Pressure.Items.Add("Diagramma ombreggiato")

            TXT_AutoSave.LabelText = "Salva file ogni (min)"

            CBX_Graphs.LabelText = "Posizione Grafici"
            CBX_Graphs.Items.Clear()
            CBX_Graphs.Items.Add("Impostazioni correnti")
            CBX_Graphs.Items.Add("A sinistra e a destra a della paratia")
            CBX_Graphs.Items.Add("A sinistra della paratia")
            CBX_Graphs.Items.Add("A destra a della paratia")
            CBX_Graphs.Items.Add("Sopra ciascuna paratia")

            Me.BTN_STRC_EUR.Text = "Eurocodice 2/3"
            Me.BTN_STRC_US_ALLOW.Text = "US"
            Me.BTN_STRC_US_LRFD.Text = "US LRFD"
            Me.BTN_STRC_ITA.Text = "NTC 2008 (ITA)"


            CBX_SizeStandard.Items.Clear()
            CBX_SizeStandard.LabelText = "Profili"
            CBX_SizeStandard.Items.AddRange(New String() {"Tutti (USA, Europa)", "USA AISC", "Profili europei"})

            Me.BTN_STRC_EUR.Text = "Eurocodice 2/3"
            Me.BTN_STRC_US_ALLOW.Text = "US"
            Me.BTN_STRC_US_LRFD.Text = "US LRFD"
            ' These assignments run after the earlier ones, so the ITA button ends up reading
            ' "NTC2008 (ITA)" without the space.
            Me.BTN_STRC_ITA.Text = "NTC2008 (ITA)"

            Me.BTN_SelectFonts.Text = "Seleziona carattere"

        End If

        If IsFixedLanguageCN Then
            LST_Lang.Enabled = False
        End If

        ' Runs after localization, so the controls it fills already hold their final item lists.
        UpdateMyForm(Me, Project3D.GeneralInfo, MySizeStandardTemp)

        'backup the font
        Try
            ' Any exception here is swallowed, and MyFontTemp keeps whatever it held before.
            MyFontTemp = MyFontMedium
        Catch ex As Exception

        End Try

        ' The list index equals LangNumber, so 1 selects the second entry.
        Me.LST_Lang.SelectedIndex = ModMain.LangNumber

        ' A new Bitmap is built, so PIC_LOGO does not share Reports.logoImage and no GDI handle
        ' is left behind.
        Me.PIC_LOGO.Image = New Bitmap(Reports.logoImage)

        ShowDialog()

        ' Runs only after the user closes the modal dialog.
        Dispose()

    End Sub

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            ' The designer may leave components as Nothing, so it is checked before disposal.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
End Namespace
