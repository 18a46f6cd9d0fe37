' Holds the record of a direct shear soil test (sample setup, measured heights and densities, and
' a list of per-step readings) and moves it to and from XML. DirectShearTest writes its own
' values, then hands each entry of Readings to DirectShearReading.WriteToXML. Its ReadFromXML
' walks the child nodes of a test element and builds a new reading for each DirectShearReading
' child. Clone makes a copy that clones every reading, and CopyTo returns that copy through its
' ByRef argument, while AreaFactor picks a formula by SampleShape.
Namespace DEEPEX2014
Module MOD_DirectShear

    Public Class DirectShearTest
        ''' <summary>
        ''' UnitSystem takes Units_US or Units_METRIC; the code here only stores it and round-trips
        ''' it through XML.
        ''' </summary>
        Public UnitSystem As Integer
        Public Const Units_US = 0
        Public Const Units_METRIC = 1


        Public SampleType As Integer
        Public Const Sample_Saturated = 0
        Public Const Sample_Natural = 1
        Public Const Sample_Other = 2
        ''' <summary>
        ''' SampleShape values match Sample_Circular (0) and Sample_Rect (1), which AreaFactor tests
        ''' as the literals 0 and 1.
        ''' </summary>
        Public SampleShape As Integer
        Public Const Sample_Circular = 0
        Public Const Sample_Rect = 1

        Public Sample_Diam As Double = 100 'mm
        Public Sample_Width As Double = 100 'mm
        ''' <summary>
        ''' Evaluated once when the object is built, from the default diameter: π·100²/4 ≈ 7853.98.
        ''' Changing Sample_Diam later does not update it; it changes only by direct assignment,
        ''' ReadFromXML or Clone.
        ''' </summary>
        Public Sample_Area As Double = System.Math.PI * Sample_Diam ^ 2 / 4
        Public IncludeAreaCorrections As Boolean = True

        Public RingFactor As Double = 10
        Public RingFactorVertical As Double = 10


        Public Gs As Double = 2.75
        ''' <summary>
        ''' These fields are untyped Object, so Nothing marks a value not yet set; WriteToXML skips
        ''' those left as Nothing, and ReadFromXML stores what it finds as Double.
        ''' </summary>
        Public Height_Initial
        Public Height_Preshear
        Public Height_Final
        Public Wt_Wet_Soil_Tare
        Public Wt_Tare
        Public Wt_soil_Dry
        Public Water_Content
        Public Dry_Density
        Public Wet_Density

        Public Readings As New List(Of DirectShearReading)
        ''' <summary>
        ''' The ID goes into an attribute, and readings are nested inside the test element so
        ''' ReadFromXML meets them among the same child nodes as the scalar values.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef ID As String)
            w.WriteStartElement("DirectShearTest")
            w.WriteAttributeString("ID", ID)

            w.WriteElementString("UnitSystem", UnitSystem)

            w.WriteElementString("SampleType", SampleType)
            w.WriteElementString("SampleShape", SampleShape)
            w.WriteElementString("Sample_Diam", Sample_Diam)
            w.WriteElementString("Sample_Width", Sample_Width)
            w.WriteElementString("Sample_Area", Sample_Area)
            w.WriteElementString("IncludeAreaCorrections", IncludeAreaCorrections)

            w.WriteElementString("RingFactor", RingFactor)
            w.WriteElementString("RingFactorVertical", RingFactorVertical)
            w.WriteElementString("Gs", Gs)
            If Height_Initial IsNot Nothing Then
                w.WriteElementString("Height_Initial", Height_Initial)
            End If
            If Height_Preshear IsNot Nothing Then
                w.WriteElementString("Height_Preshear", Height_Preshear)
            End If
            If Height_Final IsNot Nothing Then
                w.WriteElementString("Height_Final", Height_Final)
            End If
            If Water_Content IsNot Nothing Then
                w.WriteElementString("Water_Content", Water_Content)
            End If
            If Dry_Density IsNot Nothing Then
                w.WriteElementString("Dry_Density", Dry_Density)
            End If
            If Wet_Density IsNot Nothing Then
                w.WriteElementString("Wet_Density", Wet_Density)
            End If

            ' Readings get IDs 0, 1, 2… in list order; ReadFromXML never reads the ID back, so the
            ' order of elements in the file alone decides the order of Readings.
            Dim i = -1
            For Each RR In Readings
                i = i + 1
                RR.WriteToXML(w, i)
            Next

            w.WriteEndElement()
        End Sub
        Public Sub ReadFromXML(ByRef xl As System.Xml.XmlNodeList)
            ' Clearing first stops a reload from appending to old readings; scalar fields are not
            ' reset, so any element missing from the XML leaves the earlier value in place.
            Readings.Clear()

            For Each Node As System.Xml.XmlNode In xl
                ' Element names not listed fall through and are ignored. Typed fields take
                ' InnerText through VB's implicit string conversion, which throws on text that is
                ' not a valid number or Boolean.
                Select Case Node.LocalName
                    Case "UnitSystem" : UnitSystem = Node.InnerText
                    Case "SampleType" : SampleType = Node.InnerText
                    Case "SampleShape" : SampleShape = Node.InnerText
                    Case "Sample_Diam" : Sample_Diam = Node.InnerText
                    Case "Sample_Width" : Sample_Width = Node.InnerText
                    Case "Sample_Area" : Sample_Area = Node.InnerText
                    Case "IncludeAreaCorrections" : IncludeAreaCorrections = Node.InnerText
                    Case "RingFactor" : RingFactor = Node.InnerText
                    Case "RingFactorVertical" : RingFactorVertical = Node.InnerText
                    Case "Gs" : Gs = Node.InnerText
                    Case "Height_Initial" : Height_Initial = CDbl(Node.InnerText)
                    Case "Height_Preshear" : Height_Preshear = CDbl(Node.InnerText)
                    Case "Height_Final" : Height_Final = CDbl(Node.InnerText)
                    Case "Water_Content" : Water_Content = CDbl(Node.InnerText)
                    Case "Dry_Density" : Dry_Density = CDbl(Node.InnerText)
                    Case "Wet_Density" : Wet_Density = CDbl(Node.InnerText)
                    Case "DirectShearReading"
                        Dim DSR As New DirectShearReading
                        DSR.ReadFromXML(Node.ChildNodes)
                        Readings.Add(DSR)
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Case 0 gives (1 − dx) / Sample_Diam; for dx = 0.1 and a diameter of 100 that is 0.9 /
        ''' 100 = 0.009. Case 1 passes Sample_Diam and dx + Sample_Diam to
        ''' Mod_Math.Area_InteresectingCircles. Any other SampleShape returns 0, the default of dA.
        ''' </summary>
        Public Function AreaFactor(ByRef dx As Double) As Double
            Dim dA As Double
            Select Case SampleShape
                Case 0
                    dA = (1 - dx) / Sample_Diam
                Case 1
                    dA = Mod_Math.Area_InteresectingCircles(Sample_Diam, dx + Sample_Diam)
            End Select
            Return dA
        End Function
        Public Sub CopyTo(ByRef t As DirectShearTest)
            ' Because t is ByRef, the caller's variable is replaced by a new object; the instance
            ' it referred to before is left unchanged.
            t = Me.Clone
        End Sub

        Public Function Clone() As DirectShearTest
            Dim n As New DirectShearTest
            n.UnitSystem = Me.UnitSystem
            n.SampleType = Me.SampleType
            n.SampleShape = Me.SampleShape
            n.Sample_Diam = Me.Sample_Diam
            n.Sample_Width = Me.Sample_Width
            n.Sample_Area = Me.Sample_Area
            n.IncludeAreaCorrections = Me.IncludeAreaCorrections
            n.RingFactor = Me.RingFactor
            n.RingFactorVertical = Me.RingFactorVertical
            n.Gs = Me.Gs
            n.Height_Initial = Me.Height_Initial
            n.Height_Preshear = Me.Height_Preshear
            n.Height_Final = Me.Height_Final
            n.Wt_Wet_Soil_Tare = Me.Wt_Wet_Soil_Tare
            n.Wt_Tare = Me.Wt_Tare
            n.Wt_soil_Dry = Me.Wt_soil_Dry
            n.Water_Content = Me.Water_Content
            n.Dry_Density = Me.Dry_Density
            n.Wet_Density = Me.Wet_Density
            ' Each reading is cloned rather than shared, so edits to the copy's readings do not
            ' reach this test.
            For Each RR In Me.Readings
                n.Readings.Add(RR.Clone)
            Next
            Return n
        End Function
    End Class

    ''' <summary>
    ''' One reading in the test sequence. DY, Relative_DY and Load_Reading are Object so they can
    ''' stay Nothing and be left out of the XML, while the Double fields are always written.
    ''' </summary>
    Public Class DirectShearReading
        Public DX As Double
        Public Relative_DX As Double
        Public DY
        Public Relative_DY
        Public Area As Double
        Public Load_Reading
        Public ShearLoad As Double
        Public ShearStress As Double
        Public NormalStress As Double
        Public Strain As Double
        ''' <summary>
        ''' Parameterless constructor that DirectShearTest.ReadFromXML calls before filling the
        ''' fields from XML.
        ''' </summary>
        Public Sub New()
        End Sub
        Public Function Clone() As DirectShearReading
            Dim n As New DirectShearReading
            n.DX = Me.DX
            n.Relative_DX = Me.Relative_DX
            n.DY = Me.DY
            n.Relative_DY = Me.Relative_DY
            n.Area = Me.Area
            n.Load_Reading = Me.Load_Reading
            n.ShearLoad = Me.ShearLoad
            n.ShearStress = Me.ShearStress
            n.NormalStress = Me.NormalStress
            n.Strain = Me.Strain
            Return n
        End Function
        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef ID As String)
            w.WriteStartElement("DirectShearReading")
            w.WriteAttributeString("ID", ID)

            w.WriteElementString("DX", DX)
            w.WriteElementString("Relative_DX", Relative_DX)
            If DY IsNot Nothing Then
                w.WriteElementString("DY", DY)
            End If
            If Relative_DY IsNot Nothing Then
                w.WriteElementString("Relative_DY", Relative_DY)
            End If
            w.WriteElementString("Area", Area)
            If Load_Reading IsNot Nothing Then
                w.WriteElementString("Load_Reading", Load_Reading)
            End If
            w.WriteElementString("ShearLoad", ShearLoad)
            w.WriteElementString("ShearStress", ShearStress)
            w.WriteElementString("NormalStress", NormalStress)
            w.WriteElementString("Strain", Strain)

            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Fields with no matching node keep their current values, which on a fresh reading are 0
        ''' for the Doubles and Nothing for the Object fields; unknown node names are ignored.
        ''' </summary>
        Public Sub ReadFromXML(ByRef wl As System.Xml.XmlNodeList)
            For Each Node As System.Xml.XmlNode In wl
                Select Case Node.LocalName
                    Case "DX" : DX = Node.InnerText
                    Case "Relative_DX" : Relative_DX = Node.InnerText
                    Case "DY" : DY = CDbl(Node.InnerText)
                    Case "Relative_DY" : Relative_DY = CDbl(Node.InnerText)
                    Case "Area" : Area = Node.InnerText
                    Case "Load_Reading" : Load_Reading = CDbl(Node.InnerText)
                    Case "ShearLoad" : ShearLoad = Node.InnerText
                    Case "ShearStress" : ShearStress = Node.InnerText
                    Case "NormalStress" : NormalStress = Node.InnerText
                    Case "Strain" : Strain = Node.InnerText
                End Select
            Next

        End Sub

    End Class

End Module
End Namespace
