' Holds one project's options for display, dimensions, diagrams, templates, sheets and fonts as
' auto-properties, and the constructors give each one a default. A second instance can be built
' from an existing one through the copying constructor or setFromObject, which copies every value
' and duplicates the diagram-enabled array so the two objects never share it. exportToXML and
' importFromXML save and load the public properties with XmlSerializer. importFromXML returns a
' fresh instance and leaves the current one unchanged, so a caller applies the loaded values with
' setFromObject.
Namespace DEEPEX2014.CalnotoCad
''' <summary>
''' Classe utilizzata per creare gli oggetti
''' che gestiscono i settings del singolo progetto
''' </summary>
Public Class classProjectSettings

#Region "Contrutto della classe"
    ''' <summary>
    ''' XmlSerializer also runs this parameterless constructor when importFromXML rebuilds an
    ''' object, so these values are what any setting missing from the XML file ends up with. The
    ''' three column counts and the wall view element count all start at 3.
    ''' </summary>
    Sub New()
        'inizializza tutti i settings ai valori di default

        Me.flagTests = False
        Me.flagRenderInactiveSupports = False
        Me.flagRenderDimensions = True
        Me.flagRenderSoil = True
        Me.flagRenderJustActivated = True
        Me.flagCutOff = False
        Me.flagProfileRenderRightWall = True
        Me.flagProfileRenderLeftWall = True
        Me.flagRenderWallDecorations = False
        Me.settingRenderBoring = True
        Me.settingCutOffDistance = 0
        Me.settingDimsShowVerticalSupportSpacing = True
        Me.settingDimsShowSupportElevations = True
        Me.settingDimsShowWallLenghts = True
        Me.settingDimsShowWallElevations = True
        Me.settingDimsShowWallElementsLenghts = False
        Me.settingDimsShowWallElementsElevations = False
        Me.settingDimsShowDistanceBetweenWalls = True
        Me.settingDimsTiebacksPartialAsText = True
        Me.settingNumElementsWallView = 3
        Me.settingWallViewDims = True
        Me.settingDsRenderAllStages = False
        Me.settingDsColumns = 3
        Me.settingProfileRenderAllStages = False
        Me.settingProfileColumns = 3
        Me.settingPressureRenderAllStages = False
        Me.settingPressureColumns = 3
        Me.settingDiagramConsolidatePressures = False
        Me.settingDiagramUniformPressureScale = True
        Me.settingDiagramRenderAfterCutoff = False
        Me.settingShowSupportLabels = True
        Me.settingsShowElevationAxes = True
        Me.settingsWallViewShowExtraWallInfo = True
        Me.settingDiagramReactionsProportional = False
        Me.settingUseTemplate = False
        Me.settingTemplateName = "[not selected]"
        Me.settingSingleViewport = True
        Me.settingDrawViewports = True
        Me.settingDimensionTextInline = True
        Me.settingVertTextAutoRotate = True
        Me.settingVertTextAlwaysHorizontal = False
        Me.baseTxtHt = 0.5
        Me.scaleToBaseTextHtFactor = 2
        Me.settingDefaultFontFamily = "Arial"
        Me.settingFlagUseCustomFont = False
        'array dei diagrammi: inizializza tutto a TRUE
        Dim tempArray(39) As Boolean
        ' The array is declared with upper bound 39, so it holds 40 flags, indices 0 to 39, and
        ' every diagram starts enabled.
        For i = 0 To 39
            tempArray(i) = True
        Next
        ' The local array is created new on each call, so every instance built here owns a
        ' separate array.
        Me.settingDiagramEnabled = tempArray
    End Sub

    ''' <summary>
    ''' Every value assigned below is overwritten by setFromObject at the end, which also supplies
    ''' settingDiagramEnabled, the one property not defaulted here. Although fromSettings is passed
    ''' ByRef, it is only read and never reassigned.
    ''' </summary>
    Sub New(ByRef fromSettings As classProjectSettings)
        'questa viene chiamata quando si vuole creare lo stato iniziale 
        'a partire da un altro oggetto di settings
        Me.flagTests = False
        Me.flagRenderInactiveSupports = False
        Me.flagRenderDimensions = True
        Me.flagRenderSoil = True
        Me.flagRenderJustActivated = True
        Me.flagCutOff = False
        Me.flagProfileRenderRightWall = True
        Me.flagProfileRenderLeftWall = True
        Me.flagRenderWallDecorations = False
        Me.settingRenderBoring = True
        Me.settingCutOffDistance = 0
        Me.settingDimsShowVerticalSupportSpacing = True
        Me.settingDimsShowSupportElevations = True
        Me.settingDimsShowWallLenghts = True
        Me.settingDimsShowWallElevations = True
        Me.settingDimsShowWallElementsLenghts = False
        Me.settingDimsShowWallElementsElevations = False
        Me.settingDimsShowDistanceBetweenWalls = True
        Me.settingDimsTiebacksPartialAsText = True
        Me.settingNumElementsWallView = 3
        Me.settingWallViewDims = True
        Me.settingDsRenderAllStages = False
        Me.settingDsColumns = 3
        Me.settingProfileRenderAllStages = False
        Me.settingProfileColumns = 3
        Me.settingPressureRenderAllStages = False
        Me.settingPressureColumns = 3
        Me.settingDiagramConsolidatePressures = False
        Me.settingDiagramUniformPressureScale = True
        Me.settingDiagramRenderAfterCutoff = False
        Me.settingShowSupportLabels = True
        Me.settingsShowElevationAxes = True
        Me.settingsWallViewShowExtraWallInfo = True
        Me.settingDiagramReactionsProportional = False
        Me.settingUseTemplate = False
        Me.settingTemplateName = "[not selected]"
        Me.settingSingleViewport = True
        Me.settingDrawViewports = True
        Me.settingDimensionTextInline = True
        Me.settingVertTextAutoRotate = True
        Me.settingVertTextAlwaysHorizontal = False
        Me.baseTxtHt = 0.5
        Me.scaleToBaseTextHtFactor = 2
        Me.settingDefaultFontFamily = "Arial"
        Me.settingFlagUseCustomFont = False
        ' fromSettings must not be Nothing, and neither may its settingDiagramEnabled, because
        ' setFromObject reads both and the array copy calls GetUpperBound on it.
        Me.setFromObject(fromSettings)
    End Sub

    ''' <summary>
    ''' Copies every property from inputSettings onto this object, with no step depending on
    ''' another. Value-type and String properties are assigned directly, and the diagram array alone
    ''' goes through importDiagramVisibleState so this object gets its own copy. A caller uses this
    ''' to apply an object returned by importFromXML to an existing instance.
    ''' </summary>
    Friend Sub setFromObject(ByVal inputSettings As classProjectSettings)
        'inizializza tutti i settings da un oggetto di tipo projectSettings passato in input
        Me.flagTests = inputSettings.flagTests
        Me.flagRenderInactiveSupports = inputSettings.flagRenderInactiveSupports
        Me.flagRenderDimensions = inputSettings.flagRenderDimensions
        Me.flagRenderSoil = inputSettings.flagRenderSoil
        Me.flagRenderJustActivated = inputSettings.flagRenderJustActivated
        Me.flagCutOff = inputSettings.flagCutOff
        Me.flagProfileRenderRightWall = inputSettings.flagProfileRenderRightWall
        Me.flagProfileRenderLeftWall = inputSettings.flagProfileRenderLeftWall
        Me.flagRenderWallDecorations = inputSettings.flagRenderWallDecorations
        Me.settingRenderBoring = inputSettings.settingRenderBoring
        Me.settingCutOffDistance = inputSettings.settingCutOffDistance
        Me.settingDimsShowVerticalSupportSpacing = inputSettings.settingDimsShowVerticalSupportSpacing
        Me.settingDimsShowSupportElevations = inputSettings.settingDimsShowSupportElevations
        Me.settingDimsShowWallLenghts = inputSettings.settingDimsShowWallLenghts
        Me.settingDimsShowWallElevations = inputSettings.settingDimsShowWallElevations
        Me.settingDimsShowDistanceBetweenWalls = inputSettings.settingDimsShowDistanceBetweenWalls
        Me.settingDimsTiebacksPartialAsText = inputSettings.settingDimsTiebacksPartialAsText
        Me.settingDimsShowWallElementsLenghts = inputSettings.settingDimsShowWallElementsLenghts
        Me.settingDimsShowWallElementsElevations = inputSettings.settingDimsShowWallElementsElevations
        Me.settingWallViewDims = inputSettings.settingWallViewDims
        Me.settingNumElementsWallView = inputSettings.settingNumElementsWallView
        Me.settingDimensionTextInline = inputSettings.settingDimensionTextInline
        Me.settingVertTextAutoRotate = inputSettings.settingVertTextAutoRotate
        Me.settingVertTextAlwaysHorizontal = inputSettings.settingVertTextAlwaysHorizontal
        Me.settingDsRenderAllStages = inputSettings.settingDsRenderAllStages
        Me.settingDsColumns = inputSettings.settingDsColumns
        Me.settingProfileRenderAllStages = inputSettings.settingProfileRenderAllStages
        Me.settingProfileColumns = inputSettings.settingProfileColumns
        Me.settingPressureRenderAllStages = inputSettings.settingPressureRenderAllStages
        Me.settingPressureColumns = inputSettings.settingPressureColumns
        Me.baseTxtHt = inputSettings.baseTxtHt
        Me.scaleToBaseTextHtFactor = inputSettings.scaleToBaseTextHtFactor
        Me.settingDefaultFontFamily = inputSettings.settingDefaultFontFamily
        Me.settingFlagUseCustomFont = inputSettings.settingFlagUseCustomFont
        Me.settingDiagramConsolidatePressures = inputSettings.settingDiagramConsolidatePressures
        Me.settingDiagramUniformPressureScale = inputSettings.settingDiagramUniformPressureScale
        Me.settingDiagramRenderAfterCutoff = inputSettings.settingDiagramRenderAfterCutoff
        Me.settingShowSupportLabels = inputSettings.settingShowSupportLabels
        Me.settingsShowElevationAxes = inputSettings.settingsShowElevationAxes
        Me.settingsWallViewShowExtraWallInfo = inputSettings.settingsWallViewShowExtraWallInfo
        Me.settingDiagramReactionsProportional = inputSettings.settingDiagramReactionsProportional
        ' A direct assignment would make both objects point to one array, so enabling a diagram in
        ' one would change the other. The copy keeps the two independent. An array of any length
        ' is accepted, so a loaded file with fewer than 40 flags gives a shorter array here.
        Me.settingDiagramEnabled = Me.importDiagramVisibleState(inputSettings.settingDiagramEnabled)
        Me.settingUseTemplate = inputSettings.settingUseTemplate
        Me.settingTemplateName = inputSettings.settingTemplateName
        Me.settingSingleViewport = inputSettings.settingSingleViewport
        Me.settingDrawViewports = inputSettings.settingDrawViewports
    End Sub

    ''' <summary>
    ''' The body is empty, so calling it has no effect on any setting.
    ''' </summary>
    Friend Sub importSettingsFromFile()
        'questa funzione non fa nulla: serve solo per far "vedere" le proprietà
        'incapsulate nella classe

    End Sub

#End Region
#Region "Settings del progetto"
    'tutti i settings per una sessione di lavoro sono qui
    'i primi sono solo flag che rappresentano lo stato di visualizzazione

    Public Property flagTests As Boolean
    Public Property flagRenderInactiveSupports As Boolean
    Public Property flagRenderDimensions As Boolean
    Public Property flagRenderSoil As Boolean
    Public Property flagRenderJustActivated As Boolean
    Public Property flagCutOff As Boolean
    ''' <summary>
    ''' Because these two flags are Friend rather than Public, XmlSerializer ignores them.
    ''' exportToXML does not write them, and importFromXML leaves them at the True set by the
    ''' parameterless constructor, although setFromObject still copies them between in-memory
    ''' objects.
    ''' </summary>
    Friend Property flagProfileRenderRightWall As Boolean
    Friend Property flagProfileRenderLeftWall As Boolean
    Public Property flagRenderWallDecorations As Boolean
    'altri settings di visualizzazione
    Public Property settingRenderBoring As Boolean
    Public Property settingCutOffDistance As Double
    Public Property settingDimsShowVerticalSupportSpacing As Boolean
    Public Property settingDimsShowSupportElevations As Boolean
    Public Property settingDimsShowWallLenghts As Boolean
    Public Property settingDimsShowWallElevations As Boolean
    Public Property settingDimsShowWallElementsLenghts As Boolean
    Public Property settingDimsShowWallElementsElevations As Boolean
    Public Property settingDimsShowDistanceBetweenWalls As Boolean
    Public Property settingDimsTiebacksPartialAsText As Boolean
    Public Property settingNumElementsWallView As Integer
    Public Property settingWallViewDims As Boolean
    Public Property settingDsRenderAllStages As Boolean
    Public Property settingDsColumns As Integer
    Public Property settingProfileRenderAllStages As Boolean
    Public Property settingProfileColumns As Integer
    Public Property settingPressureRenderAllStages As Boolean
    Public Property settingPressureColumns As Integer
    Public Property settingDiagramConsolidatePressures As Boolean
    Public Property settingDiagramUniformPressureScale As Boolean
    Public Property settingDiagramRenderAfterCutoff As Boolean
    Public Property settingShowSupportLabels As Boolean
    Public Property settingsShowElevationAxes As Boolean
    Public Property settingsWallViewShowExtraWallInfo As Boolean
    Public Property settingDiagramReactionsProportional As Boolean
    'settings dei diagrammi
    Public Property settingDiagramEnabled As Boolean()
    'settings del template
    Public Property settingUseTemplate As Boolean
    ''' <summary>
    ''' The default is the literal "[not selected]" rather than an empty string, alongside
    ''' settingUseTemplate set to False.
    ''' </summary>
    Public Property settingTemplateName As String
    'settings delle tavole
    Public Property settingSingleViewport As Boolean
    Public Property settingDrawViewports As Boolean
    ''' <summary>
    ''' These three are typed Object although the constructors store Boolean values in them.
    ''' XmlSerializer records the runtime type in the XML, so they come back as Boolean after a
    ''' round trip.
    ''' </summary>
    Public Property settingDimensionTextInline As Object
    Public Property settingVertTextAutoRotate As Object
    Public Property settingVertTextAlwaysHorizontal As Object
    ''' <summary>
    ''' Both properties are copied and serialized as plain Doubles, and nothing here checks their
    ''' range.
    ''' </summary>
    Public Property baseTxtHt As Double
    Public Property scaleToBaseTextHtFactor As Double
    'settings dei font
    Public Property settingDefaultFontFamily As String
    Public Property settingFlagUseCustomFont As Boolean

#End Region
#Region "Utility"

    ''' <summary>
    ''' Writes the public read/write properties of this instance as XML to filename, creating or
    ''' overwriting the file. Me.GetType() makes a derived instance serialize as its own type.
    ''' Errors from the path or the serializer reach the caller.
    ''' </summary>
    Friend Sub exportToXML(ByVal filename As String)
        Dim serializer = New Xml.Serialization.XmlSerializer(Me.GetType())
        ' The Using block disposes the writer, which flushes and closes the file even if Serialize
        ' throws.
        Using txtWriter As New System.IO.StreamWriter(filename)
            serializer.Serialize(txtWriter, Me)
        End Using
    End Sub

    ''' <summary>
    ''' Reads filename and returns a new instance built by XmlSerializer, using this object only for
    ''' its type and leaving it unchanged. The serializer runs the parameterless constructor first
    ''' and then sets only the properties found in the file. A file without a settingDiagramEnabled
    ''' element therefore yields the default 40 True flags.
    ''' </summary>
    Friend Function importFromXML(ByVal filename As String) As classProjectSettings
        Dim serializer = New Xml.Serialization.XmlSerializer(Me.GetType())
        Using txtReader As New System.IO.StreamReader(filename)
            ' Deserialize throws InvalidOperationException on XML it cannot read, and CType throws
            ' if the resulting object is not a classProjectSettings.
            Dim outputConfig As classProjectSettings = CType(serializer.Deserialize(txtReader), classProjectSettings)
            Return outputConfig
        End Using
    End Function

    ''' <summary>
    ''' Returns a new array of the same length as inpDiag holding the same values. Example: a
    ''' 40-flag input has upper bound 39, so outDiag gets indices 0 to 39 and the loop copies 40
    ''' values. An empty input has upper bound -1, which gives a zero-length result and no loop
    ''' pass, and Nothing throws on GetUpperBound. Despite ByRef, the caller's variable is never
    ''' reassigned.
    ''' </summary>
    Friend Function importDiagramVisibleState(ByRef inpDiag() As Boolean) As Boolean()
        'funzione apparentemente inutile: che ci sta a fare una funzione che non fa nulla?
        'se NO lascerebbe punta di riferimento: cosa che invece non vogliamo!!!
        'per cui assegna valore per valore...

        Dim outDiag(inpDiag.GetUpperBound(0)) As Boolean
        For i = 0 To inpDiag.GetUpperBound(0)
            outDiag(i) = inpDiag(i)
        Next i
        ' Boolean is a value type, so after the element copies the returned array shares nothing
        ' with inpDiag.
        Return outDiag

    End Function

#End Region
End Class
End Namespace
