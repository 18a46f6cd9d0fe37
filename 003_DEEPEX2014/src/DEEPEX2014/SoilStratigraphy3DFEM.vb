' Holds the settings that choose how the soil stratigraphy of the 3D model is defined, saves them
' to and reads them from XML, and builds the geological model for the multi-boring type. The type
' values 0, 1 and 2 are named by the StratigraphyType_ constants, and BoringIndex selects a boring
' from Project3D.Borings.
Imports System.Xml
Imports DEEPEX2014

Namespace DEEPEX2014
Public Class SoilStratigraphy3DFEM

    Public StratigraphyType As Integer = 0
    Public Const StratigraphyType_Boring = 0
    Public BoringIndex As Integer = 1

    Public Const StratigraphyType_MultiBorings = 1
    Public GEOmodel As geologicalModel3D
    Public ExtrapolationType As Integer = 1
    Public RestructureType As Integer = 0

    Public Const StratigraphyType_Volumes = 2

    Public SoilLayers As FEvolume3D

    Public Sub load()

        ' Builds GEOmodel from the Project3D settings, then creates volumes on the GEOmodel of
        ' Project3D.SoilStratigraphy3DFEM; these are the same object only when load is called on
        ' that instance.
        If StratigraphyType = StratigraphyType_MultiBorings Then
            GEOmodel = New geologicalModel3D(Project3D, Project3D.Borings, Project3D.SoilStratigraphy3DFEM.ExtrapolationType, Project3D.SoilStratigraphy3DFEM.RestructureType)
            Project3D.SoilStratigraphy3DFEM.GEOmodel.CreateVolumes()
        End If

    End Sub

    Public Sub AdjustBoringToMax()
        ' Clamps the index to the last boring; with no borings it becomes -1.
        BoringIndex = Math.Min(BoringIndex, Project3D.Borings.Count - 1)
    End Sub

    Public Sub WriteToXML(ByRef wn As XmlWriter, ByRef GENNAME As String, ByRef ID As String)
        Dim i As Integer
        wn.WriteStartElement(GENNAME)
        wn.WriteAttributeString("ID", ID)

        ' The integers are written as text, and ReadXML expects these four element names.
        wn.WriteElementString("StratigraphyType", StratigraphyType)
        wn.WriteElementString("BoringIndex", BoringIndex)
        wn.WriteElementString("ExtrapolationType", ExtrapolationType)
        wn.WriteElementString("RestructureType", RestructureType)

        wn.WriteEndElement()

    End Sub

    Public Sub ReadXML(ByRef wn1 As XmlNodeList)
        ' Children are matched by local name and their text is converted to Integer implicitly;
        ' unknown elements are skipped, and missing ones keep their current values.
        For Each ND As XmlNode In wn1
            Select Case ND.LocalName
                Case "StratigraphyType"
                    StratigraphyType = ND.InnerText
                Case "BoringIndex"
                    BoringIndex = ND.InnerText
                Case "ExtrapolationType"
                    ExtrapolationType = ND.InnerText
                Case "RestructureType"
                    RestructureType = ND.InnerText
            End Select
        Next

    End Sub

End Class
End Namespace
