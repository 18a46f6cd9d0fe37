' Stores one time-history scale function, either a trig form set by frequency fo, phase phi and
' Amplitude, or a user-defined curve of paired lists m (scale values) and t (times). The
' constructors and copyMe build instances. The three record methods write the stored curve, its
' once-integrated form and its twice-integrated form to a text stream. WriteToXML and ReadFromXML
' round-trip every field, and getAmplitude gives the peak scale for either form.
Imports System.Xml

Namespace DEEPEX2014
Public Class timeHistoryMultiplier

    Public name As String
    Public type As Integer = 0
    Public const_type_trig As Integer = 0
    ''' <summary>
    ''' The type field is compared against these two codes; any other value makes the record methods
    ''' write only their header line.
    ''' </summary>
    Public const_type_user As Integer = 1

    Public fo As Double = 4
    Public phi As Double = 0 'no phase shift
    Public Amplitude As Double = 1
    ''' <summary>
    ''' The lists are parallel, so m(i) applies at time t(i); every loop indexes t by m's count, so
    ''' t must be at least as long as m.
    ''' </summary>
    Public m As New List(Of Double)
    Public t As New List(Of Double)


    Public Sub New()

    End Sub
    ''' <summary>
    ''' A user-type function starts with the single point (0, 0) so it is never empty.
    ''' </summary>
    Public Sub New(ByRef name As String, ByRef type As Integer)

        Me.name = name
        Me.type = type
        If type = const_type_user Then
            m.Add(0)
            t.Add(0)
        End If
    End Sub
    ''' <summary>
    ''' Copies element by element so later edits to the caller's lists do not reach this object; fo,
    ''' phi and Amplitude keep their defaults.
    ''' </summary>
    Public Sub New(ByVal name As String, ByVal m As List(Of Double), t As List(Of Double))

        Me.name = name
        Me.type = const_type_user
        Me.m.Clear()
        Me.t.Clear()
        For i = 0 To m.Count - 1
            Me.m.Add(m(i))
            Me.t.Add(t(i))
        Next
    End Sub

    Public Function copyMe()


        Dim newTH As New timeHistoryMultiplier
        newTH.name = name
        newTH.type = type
        newTH.fo = fo
        newTH.phi = phi
        newTH.Amplitude = Amplitude

        ' Copies the values into new lists, so the clone and the source can be edited
        ' independently.
        For i = 0 To m.Count - 1
            newTH.m.Add(m(i))
            newTH.t.Add(t(i))
        Next


        Return newTH
    End Function

    Public Sub recordTH(ByRef name As String, ByRef id As Integer, ByRef outputfile As System.IO.StreamWriter)

        outputfile.WriteLine(name & " " & id & " type " & type)
        If Me.type = const_type_trig Then '0 is trig function
            outputfile.WriteLine("fo " & Me.fo & " phi " & Me.phi & " Amplitude " & Me.Amplitude)
        ElseIf Me.type = const_type_user Then '1 is user function

            For i = 0 To Me.m.Count - 1
                outputfile.WriteLine(Me.t(i) & " " & Me.m(i))
            Next
        End If


    End Sub

    Public Sub recordTHdisp(ByRef name As String, ByRef id As Integer, ByRef outputfile As System.IO.StreamWriter)

        outputfile.WriteLine(name & " " & id & " type " & type)
        If Me.type = const_type_trig Then '0 is trig function
            ' Integrating a sinusoid of angular frequency 2π·fo twice scales it by -1/(2π·fo)^2;
            ' with fo=4 and Amplitude=1 this writes about -0.00158, with phi unchanged.
            outputfile.WriteLine("fo " & Me.fo & " phi " & Me.phi & " Amplitude " & -Amplitude / (2 * Math.PI * fo) ^ 2)
        ElseIf Me.type = const_type_user Then '1 is user function

            Dim vel As New List(Of Double)
            Dim currentvel As Double = 0
            'get velocities
            For i = 0 To Me.m.Count - 1
                If i = 0 Then
                    vel.Add(0)
                Else
                    ' This is the trapezoid rule, vel(i) = vel(i-1) + (m(i)+m(i-1))/2·Δt; for
                    ' m=[0,2] and t=[0,1] it gives vel=[0,1].
                    vel.Add(currentvel + ((m(i) + m(i - 1)) / 2) * (t(i) - t(i - 1)))
                    currentvel += ((m(i) + m(i - 1)) / 2) * (t(i) - t(i - 1))
                End If

            Next
            ' The running sum is reset so the second pass integrates velocities from zero.
            currentvel = 0
            For i = 0 To Me.m.Count - 1
                If i = 0 Then
                    outputfile.WriteLine(t(i) & " " & 0)

                Else
                    ' This is a second trapezoid pass over vel; continuing the example, the
                    ' displacement at t=1 is (0+1)/2·1 = 0.5.
                    outputfile.WriteLine(Me.t(i) & " " & currentvel + ((vel(i) + vel(i - 1)) / 2) * (t(i) - t(i - 1)))
                    currentvel += ((vel(i) + vel(i - 1)) / 2) * (t(i) - t(i - 1))
                End If

            Next
        End If


    End Sub
    Public Sub recordTHvel(ByRef name As String, ByRef id As Integer, ByRef outputfile As System.IO.StreamWriter)

        outputfile.WriteLine(name & " " & id & " type " & type)
        If Me.type = const_type_trig Then '0 is trig function
            ' A single integration shifts the phase by π/2 and scales by -1/(2π·fo); fo=4 and
            ' Amplitude=1 give about -0.0398.
            outputfile.WriteLine("fo " & Me.fo & " phi " & Me.phi + Math.PI / 2 & " Amplitude " & -Amplitude / (2 * Math.PI * fo))
        ElseIf Me.type = const_type_user Then '1 is user function

            Dim currentvel As Double = 0

            For i = 0 To Me.m.Count - 1
                If i = 0 Then
                    outputfile.WriteLine(t(i) & " " & 0)

                Else
                    outputfile.WriteLine(Me.t(i) & " " & currentvel + ((m(i) + m(i - 1)) / 2) * (t(i) - t(i - 1)))
                    currentvel += ((m(i) + m(i - 1)) / 2) * (t(i) - t(i - 1))
                End If

            Next

        End If


    End Sub


    ''' <summary>
    ''' Writes all fields whatever the type. All scale values come first, then all times, and
    ''' ReadFromXML pairs them again by their order.
    ''' </summary>
    Public Sub WriteToXML(ByRef x As System.Xml.XmlWriter, ByRef ID As String)
        x.WriteStartElement("TimeHistory")
        x.WriteAttributeString("ID", ID)
        x.WriteElementString("name", name)
        x.WriteElementString("type", type)
        x.WriteElementString("fo", fo)
        x.WriteElementString("phi", phi)
        x.WriteElementString("Amplitude", Amplitude)

        For i = 0 To m.Count - 1
            x.WriteElementString("scaleValue", m(i))
        Next
        For i = 0 To t.Count - 1
            x.WriteElementString("timeValue", t(i))
        Next
        x.WriteEndElement()
    End Sub
    Public Sub ReadFromXML(ByRef xL As XmlNode)

        ' The lists are cleared so a re-read replaces points instead of appending them. Fields
        ' with no matching element keep their current values, and unknown elements are ignored.
        m.Clear()
        t.Clear()
        For Each x As XmlNode In xL.ChildNodes
            Select Case x.LocalName
                Case "name"
                    name = x.InnerText
                Case "type"
                    ' InnerText is converted implicitly, so text that is not numeric raises a
                    ' conversion error.
                    type = x.InnerText
                Case "fo"
                    fo = x.InnerText
                Case "phi"
                    phi = x.InnerText
                Case "Amplitude"
                    Amplitude = x.InnerText
                Case "scaleValue"
                    m.Add(x.InnerText)
                Case "timeValue"
                    t.Add(x.InnerText)
            End Select
        Next

    End Sub

    Public Function getAmplitude()
        If type = const_type_trig Then
            Return Amplitude
        ElseIf type = const_type_user Then
            ' Starting from 0 makes an empty curve report 0; otherwise the result is the largest
            ' |m(i)|.
            Dim amp As Double = 0
            For i = 0 To m.Count - 1
                amp = Math.Max(amp, Math.Abs(m(i)))
            Next
            Return amp
        End If
    End Function


End Class
End Namespace
