' Stores and restores a time-graph's display settings as XML, copies them between instances, and
' turns its graph type into a short label. It also declares the per-inclinometer record Inclino, a
' flat set of public fields plus a constructor. WriteToXML and ReadFromXML use the same child
' element names, so a graph saved by one can be loaded by the other. Inclino keeps a shared
' counter of how many instances have been built.
Imports clipper2 = Clipper2Lib
Imports dEx = DeepEx.dxLine
Imports Dlink = DeepExLinkLib.dxDeepExLink
Imports g3 = GeometryLibNet.g3
Imports InclinometerViewer = DEEPEX2014.MOD_InclinoViewer.InclinoViewer
Imports IVinclino = DEEPEX2014.MOD_InclinoViewer.Inclino
Imports dxSection = DeepEx1.dxSection

Namespace DEEPEX2014
Partial Module MOD_InclinoViewer



    Partial Public Class TimeGraph

        ''' <summary>
        ''' Writes one TimeGraph element with the id as an attribute and one child element per
        ''' setting. Boolean and numeric fields go through Visual Basic's implicit string
        ''' conversion. The caller owns the writer and must have it where an element is allowed.
        ''' </summary>
        Public Sub WriteToXML(ByRef x As Xml.XmlWriter, ByRef id As String)
            x.WriteStartElement("TimeGraph")
            x.WriteAttributeString("id", id)
            x.WriteElementString("ObtainedFromXML", ObtainedFromXML)
            x.WriteElementString("MyTitle", myTitle)
            x.WriteElementString("Type", Type)
            x.WriteElementString("isAxisA", isAxisA)
            x.WriteElementString("IncludeInReport", IncludeInReport)
            x.WriteElementString("ZoneIndex", ZoneIndex)
            x.WriteEndElement()
        End Sub


        ''' <summary>
        ''' Expects the child nodes of a TimeGraph element, such as its ChildNodes list. Names it
        ''' does not recognise are ignored. Because of On Error Resume Next, text that fails to
        ''' convert leaves that field unchanged and reading goes on with the next node.
        ''' </summary>
        Public Sub ReadFromXML(ByRef xL As Xml.XmlNodeList)
            On Error Resume Next
            For Each xNu As Xml.XmlNode In xL
                Select Case xNu.LocalName
                    Case "ObtainedFromXML"
                        ObtainedFromXML = xNu.InnerText
                        ' Whatever text the element holds, the flag ends True whenever the element
                        ' is present.
                        ObtainedFromXML = True
                    Case "MyTitle"
                        myTitle = xNu.InnerText
                    Case "Type"
                        Type = xNu.InnerText
                    Case "isAxisA"
                        isAxisA = xNu.InnerText
                    Case "IncludeInReport"
                        IncludeInReport = xNu.InnerText
                    Case "ZoneIndex"
                        ZoneIndex = xNu.InnerText
                End Select

            Next
        End Sub

        ''' <summary>
        ''' Copies every setting that WriteToXML saves, but not the id, which lives only in the XML
        ''' attribute. W2 is ByRef, so a Nothing target is replaced by a new TimeGraph(0) that the
        ''' caller receives back. An existing target keeps any members not assigned here.
        ''' </summary>
        Public Sub CopyTo(ByRef W2 As TimeGraph)
            On Error Resume Next
            If W2 Is Nothing Then W2 = New TimeGraph(0)
            W2.myTitle = Me.myTitle
            W2.Type = Me.Type
            W2.isAxisA = Me.isAxisA
            W2.IncludeInReport = Me.IncludeInReport
            W2.ZoneIndex = Me.ZoneIndex
            W2.ObtainedFromXML = Me.ObtainedFromXML
        End Sub

        ''' <summary>
        ''' Only the four deviation and rotation types get a short label wrapped in bars, for
        ''' example Rotation_B gives "|Rot. B|". Any other Type value returns "-".
        ''' </summary>
        Public Function Return_GraphTypeString() As String
            Dim myVal As String = "-"
            Select Case Type
                Case Tg_Type.Cumulative_Deviation_A
                    myVal = "|Cum. A|"

                Case Tg_Type.Cumulative_Deviation_B
                    myVal = "|Cum. B|"

                Case Tg_Type.Rotation_A
                    myVal = "|Rot. A|"
                Case Tg_Type.Rotation_B
                    myVal = "|Rot. B|"
            End Select

            Return myVal
        End Function

    End Class


    Partial Public Class Inclino

        Public Name As String
        Public MyID As Integer
        Public MyDIR As String
        Public Readings() As Reading
        Public IncludeInReport As Boolean

        Public iDate As String

        Public alpha As Double
        Public delta As Double
        Public omega As Double

        Public DepthMin As Single
        Public DepthMax As Single
        Public DepthStp As Single

        Public x_pos As String
        Public y_pos As String
        Public z_pos As String
        Public LAT As Double
        Public LON As Double

        Public kType As String
        Public State As String ' Inclino state (empty, bad or OK)
        Public Brand As String ' Inclino brand
        Public X_Point As Double
        Public Y_Point As Double
        Public Z_Point As Double
        Public X_PixelPlan As Integer
        Public Y_PixelPlan As Integer

        Public MyMarker As Integer

        Public MyColor As System.Drawing.Color

        ' Zones
        Public MyZones() As MaxMin_Zone

        Public UseProbeConfigFile As Boolean
        Public ProbeConfigIndex As Integer = -1
        Public ProbeConfigFile As String
        Public DetectPath As DetectionPath
        Public XpixelKey As Integer
        Public YpixelKey As Integer

        Public ProbeConstant As Double = 25000

        Public HasSection As Boolean
        Public SectionName As String
        Public SectionIndex As Integer
        Public Xrelative As Double
        Public PlotExcavationDepth As Integer
        Public PlotWaterLevels As Integer
        Public UseSpiralCorrection As Boolean
        Public SpiralIndex As Integer
        Public UseCustomRotated As Boolean
        Public RotatedAlpha As Double

        Public DefineReportPoints As Boolean
        Public MyReportPoints As ReadingPointTable

        Public TransposeBase As Boolean
        Public Transpose_A As Double
        Public Transpose_B As Double
        Public UseTransposeCorrection As Boolean
        Public TransposeIndex As Integer

        Public SumFromTop As Boolean

        Public UseCustomBaseReading As Boolean
        Public BaseReadingIndex As Integer

        ''' <summary>
        ''' Shared by all Inclino objects and incremented once in each constructor. No shown code
        ''' decrements it, so NbInstance reports how many have been constructed in the process, not
        ''' how many are still in use.
        ''' </summary>
        Private Shared NbI As Integer = 0

        ''' <summary>
        ''' Every new inclinometer is included in the report by default. It also starts with exactly
        ''' one zone that already holds a PolarGraph, so code that reads MyZones(0) finds an object
        ''' there.
        ''' </summary>
        Public Sub New()
            NbI += 1
            IncludeInReport = True
            ReDim MyZones(0)
            MyZones(0) = New MaxMin_Zone
            MyZones(0).MyPolar = New PolarGraph
        End Sub

        Public ReadOnly Property NbInstance
            Get
                Return NbI
            End Get
        End Property

        ' Scaling start and end of graph
        Public GraphScaleCumulative As MOD_Graph.GraphScale


        Public UseDifferentElevations As Boolean

        Public DepthType_Difference As Integer
        ''' <summary>
        ''' Holds one of the four SISGEO_ constants declared below, valued 0 to 3.
        ''' </summary>
        Public SISGEO_ReadingSequence As Integer
        Public Const SISGEO_A1A3A2A4 As Integer = 0
        Public Const SISGEO_A1A3B1B3 As Integer = 1
        Public Const SISGEO_A2A4B2B4 As Integer = 2
        Public Const SISGEO_B1B3B2B4 As Integer = 3

        ''' <summary>
        ''' Both stay -1 until assigned elsewhere.
        ''' </summary>
        Public SISGEO_DIR_A As Integer = -1
        Public SISGEO_DIR_B As Integer = -1

        Public ReportDepths As Boolean

        Public IncludeBottomABSpoint As Boolean
        Public AddNewReadings As Boolean 'cleared by SlopeIndicator.ImportFromDatabase once the imported readings are processed

        Public ShowDescription As Boolean
        Public QuickDescribe As String


        Public ReadingErrorLog As New List(Of String)

        Public GeokonDateFormat As Integer


        Public IsHorizontalInclinometer As Boolean

        Public UseCustomElevations As Boolean
        Public TopCustomEL As Double
        Public BotCustomEL As Double
        Public FontSize As Integer = -1
        Public FontSizeLegend As Integer = -1
        Public MarkerSize As Integer = -1

        Public ConnectToDatabase As Boolean
        Public DatabaseFile As String
        Public DatabaseInitialFileLocation As String
        Public DatabaseFileIsABSOLUTE As Boolean
        Public DatabasePointer As Integer

        Public CheckSumsInDXunits As Boolean

        Public UseCustomWarningLevels As Boolean
        Public WarningLevels() As WarningLevel


        ''' <summary>
        ''' Holds one of the two DUX_FORMAT_ constants below: 0 for all readings in one file, 1 for
        ''' readings in separate files.
        ''' </summary>
        Public DUX_FORMAT As Integer
        Public Const DUX_FORMAT_ALL_READINGS_IN_ONE_FILE As Integer = 0
        Public Const DUX_FORMAT_READINGS_SEPARATE_FILES As Integer = 1


        Public IsSelectedForTimePlot As Boolean

    End Class

End Module
End Namespace
