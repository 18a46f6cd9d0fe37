Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Namespace DEEPEX2014
''' <summary>
''' defines sections used as linings for tunnels and shafts
''' and define functions associated with the contours
''' </summary>
''' <remarks></remarks>
Public Class LiningSection
    'members
    Public name As String = ""
    ''' <summary>
    ''' Stays -1 until a subclass sets it; corrugatedSheetLining sets 6.
    ''' </summary>
    Public type As Integer = -1
    Public Eeq As Double
    Public Ieq As Double
    Public Aeq As Double
    Public heq As Double
    Public Weq As Double
    Public sectionGraphics As New lining2DGraphics

    'functions
    Public Sub New()

    End Sub
    Public Sub New(ByRef name As String)
        Me.name = name
    End Sub

    Public Overridable Sub save()

    End Sub
    Public Overridable Sub load()

    End Sub
    ''' <summary>
    ''' clones the current object as shalllow copy
    ''' </summary>
    ''' <returns></returns>
    Public Overridable Function copyme() As Object
        ' The base version copies no fields, so the result has an empty name and type -1.
        Return New LiningSection
    End Function

    ''' <summary>
    ''' draws the 2d section into the picturebox
    ''' </summary>
    ''' <param name="illustration"></param>
    ''' <param name="graphics"></param>
    ''' <remarks></remarks>
    Public Overridable Sub draw2DSection(ByRef illustration As PictureBox, ByRef graphics As Graphics)

    End Sub
    Public Overridable Sub draw2DSectionRib(ByRef illustration As PictureBox, ByRef graphics As Graphics)

    End Sub
    Friend Overridable Sub ModifyUnits(ByRef U As ModMain.UnitConversion, ByRef DoRound As Boolean, ByRef infoNew As MODprojectInfo.ProjectInformation)

    End Sub

    Public Overridable Sub CalculatePropertieS()

    End Sub
    ''' <summary>
    ''' creates a default list of sections
    ''' </summary>
    ''' <param name="Linings"></param>
    ''' <remarks></remarks>
    Public Shared Sub CreateDefault(ByRef Linings As List(Of LiningSection))
        ' Only an empty list is seeded, so existing sections are never replaced.
        If Linings.Count = 0 Then
            Linings.Add(New reinforcedConcreteLining())
        End If
    End Sub
    Friend Overridable Function getconcreteSection() As MOD_ConcreteSections.ConcreteSection

    End Function

    Friend Overridable Function getSteelSection() As MOD_SteelBeams.SteelBeam

    End Function
    Friend Overridable Function GetCorrugatedSheet() As MOD_CorrugatedSheeting.CorrugatedSheeting

    End Function
    Public Shared Sub WriteListToXML(ByRef w As Xml.XmlWriter, ByRef T As List(Of LiningSection))
        w.WriteStartElement("LiningSections")
        ' This attribute holds the number of sections, not an identifier.
        w.WriteAttributeString("ID", T.Count)
        ' Starts at -1 so the first section is written with ID 0.
        Dim C As Integer = -1
        For Each l As LiningSection In T
            C = C + 1
            l.WriteToXML(w, C)
        Next
        w.WriteEndElement()
    End Sub
    ''' <summary>
    ''' reads the list of sectionto lists based on their type
    ''' </summary>
    ''' <param name="xl"></param>
    ''' <param name="T"></param>
    ''' <remarks></remarks>
    Public Shared Sub ReadXMLlist(ByRef xl As Xml.XmlNodeList, ByRef T As List(Of LiningSection))
        ' Existing entries are discarded first, so the list holds only what the XML contains.
        T.Clear()
        For Each x As Xml.XmlNode In xl
            ' Element names must match those each subclass writes; unknown names are skipped
            ' without error.
            Select Case x.LocalName
                Case "reinforcedConcreteLining"
                    Dim a As New reinforcedConcreteLining
                    a.ReadFromXML(x.ChildNodes)
                    T.Add(a)
                Case "steelplateLining"
                    Dim a As New steelplateLining
                    a.ReadFromXML(x.ChildNodes)
                    T.Add(a)
                Case "userdefinedLining"
                    Dim a As New UserDefinedLining
                    a.ReadFromXML(x.ChildNodes)
                    T.Add(a)
                Case "CorrugatedSheetLining"
                    ' The name stays a single space unless the XML holds a Name element.
                    Dim a As New corrugatedSheetLining(" ")
                    a.ReadFromXML(x.ChildNodes)
                    T.Add(a)
            End Select

        Next

    End Sub
    Public Overridable Sub WriteToXML(ByRef v As Xml.XmlWriter, ByRef ID As String)

    End Sub
End Class
End namespace
