' Holds one railway speed profile: operating speeds, dwell and layover times, acceleration and
' jerk values, gravity, a MODE value and a cant table keyed by radius. SetDefault fills the fields
' for one of two unit systems and loads the matching cant table. Clone makes a copy with its own
' list of cant points. WriteToXML and ReadXML round-trip the fields as child elements, and the
' shared list helpers wrap them for whole collections. Tags from a shared counter let
' ReturnFromTag find a profile in a list.
Imports System.Xml

Namespace DEEPEX2014
Public Module MOD_RailwaySpeedProfile
    Public Class RailwaySpeedProfile

        Public Name As String
        Public Description As String
        Public MODE As Integer
        ''' <summary>
        ''' Allowed values for MODE. The constants are only declared here, and nothing in this class
        ''' branches on them.
        ''' </summary>
        Public Const MODE_SPEED_MIN_RAD As Integer = 0
        Public Const MODE_SPEED_ONLY As Integer = 1
        Public Const MODE_MIN_RADIUS_ONLY As Integer = 2
        Public MinRadius As Double = 150

        Public MinSpeedCurves As Double = 50
        Public DwellTime As Double = 20
        Public DwellTimeMajorStation As Double = 25
        Public SpeedOperationalInterstation As Double = 50
        Public SpeedManoeuvresAtStations As Double = 15
        Public SpeedEntranceStation As Double = 28
        Public atcnInitial As Double = 0.65
        Public jerkLimit As Double = 0.85
        Public Acceleration As Double = 1.0
        Public JerkBasic As Double = 0.25
        Public LayoverTime As Double = 180.0
        Public g As Double = 9.807

        Public TAG As String

        'CANT
        Public CANTSETTINGS As New List(Of Dpoint)
        ''' <summary>
        ''' Shared by every instance, so each tagged constructor call gives a new number:
        ''' RAILSPEEDPROF_1, RAILSPEEDPROF_2 and so on.
        ''' </summary>
        Public Shared CounterNextTag As Integer = 0

        ''' <summary>
        ''' Linear search that returns the first profile whose TAG equals the given text. Returns
        ''' Nothing for a null list, an empty list or no match.
        ''' </summary>
        Public Shared Function ReturnFromTag(ByRef L As List(Of RailwaySpeedProfile), ByRef MyTagToMatch As String) As RailwaySpeedProfile
            If L Is Nothing Then Return Nothing
            If L.Count = 0 Then Return Nothing
            For Each I In L
                If I.TAG = MyTagToMatch Then Return I
            Next
            Return Nothing
        End Function
        ''' <summary>
        ''' With SetTag False, TAG stays Nothing and the shared counter does not advance. Clone and
        ''' ReadXMlList construct profiles this way.
        ''' </summary>
        Public Sub New(Optional SetTag As Boolean = False)
            If SetTag Then
                CounterNextTag += 1
                TAG = "RAILSPEEDPROF_" & CounterNextTag
            End If
        End Sub

        ''' <summary>
        ''' A MyUnitSystem of 1 selects the feet-based set (g = 32.17). Any other value selects the
        ''' metric set (g = 9.807). DwellTime, DwellTimeMajorStation, LayoverTime, MODE and
        ''' Description are not touched and keep their current values.
        ''' </summary>
        Public Sub SetDefault(ByRef MyUnitSystem As Integer)
            Name = "Default"
            If MyUnitSystem = 1 Then
                MinRadius = 150
                SpeedOperationalInterstation = 50
                SpeedManoeuvresAtStations = 15
                SpeedEntranceStation = 27
                atcnInitial = 2.1
                jerkLimit = 2.75
                g = 32.17
                Acceleration = 3
                JerkBasic = 0.75
                SetCantUSunits()
            Else
                MinRadius = 150
                SpeedOperationalInterstation = 80
                SpeedManoeuvresAtStations = 25
                SpeedEntranceStation = 45
                atcnInitial = 0.65
                jerkLimit = 0.85
                g = 9.807
                Acceleration = 1
                JerkBasic = 0.25
                SetCantRenredexMetro()
            End If

            ' Curve speed follows the interstation speed: 80 for the metric set, 50 for the
            ' feet-based set.
            MinSpeedCurves = SpeedOperationalInterstation

        End Sub

        ''' <summary>
        ''' X is the radius passed to ReturnCantConsistentUnits and Y is the cant. Cant is 80 up to
        ''' radius 400, falls to 28 by 1200, holds to 1499, then drops to 0 at 1500. The very large
        ''' last X keeps any practical radius inside the table.
        ''' </summary>
        Public Sub SetCantRenredexMetro()
            CANTSETTINGS.Clear()
            CANTSETTINGS.Add(New Dpoint With {.X = 0, .Y = 80})
            CANTSETTINGS.Add(New Dpoint With {.X = 400, .Y = 80})
            CANTSETTINGS.Add(New Dpoint With {.X = 450, .Y = 75})
            CANTSETTINGS.Add(New Dpoint With {.X = 500, .Y = 68})
            CANTSETTINGS.Add(New Dpoint With {.X = 800, .Y = 57})
            CANTSETTINGS.Add(New Dpoint With {.X = 1200, .Y = 28})
            CANTSETTINGS.Add(New Dpoint With {.X = 1499, .Y = 28})
            CANTSETTINGS.Add(New Dpoint With {.X = 1500, .Y = 0})
            CANTSETTINGS.Add(New Dpoint With {.X = 1000000000000.0, .Y = 0})
        End Sub

        Public Sub SortCantRadii()
            If CANTSETTINGS Is Nothing Then Exit Sub
            If CANTSETTINGS.Count <= 1 Then Exit Sub
            Dim I, J As Integer

            For I = 0 To CANTSETTINGS.Count - 2
                For J = I + 1 To CANTSETTINGS.Count - 1
                    If CANTSETTINGS(J).X < CANTSETTINGS(I).X Then
                        SwapDpoints(CANTSETTINGS(J), CANTSETTINGS(I))
                    End If
                Next
            Next

        End Sub

        ''' <summary>
        ''' Feet-based counterpart of the metric table. Cant is 3.25 up to radius 1300, steps down
        ''' to 1 at 4000–4999, and is 0 from 5000 onward.
        ''' </summary>
        Public Sub SetCantUSunits()
            CANTSETTINGS.Clear()

            CANTSETTINGS.Add(New Dpoint With {.X = 0, .Y = 3.25})
            CANTSETTINGS.Add(New Dpoint With {.X = 1300, .Y = 3.25})
            CANTSETTINGS.Add(New Dpoint With {.X = 1500, .Y = 3})
            CANTSETTINGS.Add(New Dpoint With {.X = 1650, .Y = 2.677})
            CANTSETTINGS.Add(New Dpoint With {.X = 2650, .Y = 2.25})
            CANTSETTINGS.Add(New Dpoint With {.X = 4000, .Y = 1})
            CANTSETTINGS.Add(New Dpoint With {.X = 4999, .Y = 1})
            CANTSETTINGS.Add(New Dpoint With {.X = 5000, .Y = 0})
            CANTSETTINGS.Add(New Dpoint With {.X = 1000000000000.0, .Y = 0})
        End Sub

        ''' <summary>
        ''' Cant points are recreated as new Dpoint objects, so editing the clone's table leaves the
        ''' original's table unchanged. With CopyTag False, the copy has no TAG.
        ''' </summary>
        Public Function Clone(Optional ByVal CopyTag As Boolean = True) As RailwaySpeedProfile
            Clone = New RailwaySpeedProfile()
            Clone.Name = Me.Name
            Clone.Description = Me.Description

            Clone.MODE = MODE
            Clone.MinRadius = Me.MinRadius
            Clone.MinSpeedCurves = Me.MinSpeedCurves
            Clone.DwellTime = Me.DwellTime
            Clone.DwellTimeMajorStation = Me.DwellTimeMajorStation
            Clone.SpeedEntranceStation = Me.SpeedEntranceStation
            Clone.SpeedManoeuvresAtStations = Me.SpeedManoeuvresAtStations
            Clone.SpeedOperationalInterstation = Me.SpeedOperationalInterstation
            Clone.jerkLimit = Me.jerkLimit
            Clone.atcnInitial = atcnInitial
            Clone.Acceleration = Me.Acceleration
            Clone.JerkBasic = Me.JerkBasic
            Clone.LayoverTime = Me.LayoverTime
            Clone.g = g

            For Each ITM In CANTSETTINGS
                Clone.CANTSETTINGS.Add(New Dpoint With {.X = ITM.X, .Y = ITM.Y})
            Next

            If CopyTag Then Clone.TAG = TAG

        End Function

        ''' <summary>
        ''' Writes a wrapper element carrying the given ID, then each profile in list order with its
        ''' zero-based index as that profile's ID.
        ''' </summary>
        Public Shared Sub WriteXMLlist(ByRef L As List(Of RailwaySpeedProfile), ByRef w As XmlWriter, ByRef ID As String, Optional ByRef GENNAME As String = "RailwaySpeedProfileList")
            Dim I As Integer = -1
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            For Each ITM In L
                I += 1
                ITM.WriteToXML(w, I)
            Next
            w.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Replaces the caller's list with a new one. Only child nodes named RailwaySpeedProfile
        ''' become profiles, and other nodes are skipped. New profiles start with class defaults and
        ''' have no tag until a TAG child is read.
        ''' </summary>
        Public Shared Sub ReadXMlList(ByRef L As List(Of RailwaySpeedProfile), ByRef wn As XmlNodeList)
            L = New List(Of RailwaySpeedProfile)
            For Each N As XmlNode In wn
                Select Case N.LocalName
                    Case "RailwaySpeedProfile"
                        Dim NIT As New RailwaySpeedProfile
                        NIT.ReadXML(N.ChildNodes)
                        L.Add(NIT)
                    Case Else
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Numbers are turned into element text through implicit conversion. Element names must
        ''' match the Case labels in ReadXML, or the values are lost on reload.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String, Optional ByVal GENNAME As String = "RailwaySpeedProfile")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)

            w.WriteElementString("Name", Name)
            w.WriteElementString("Description", Description)
            w.WriteElementString("MODE", MODE)

            w.WriteElementString("MinRadius", MinRadius)
            w.WriteElementString("MinSpeedCurves", MinSpeedCurves)
            w.WriteElementString("DwellTime", DwellTime)
            w.WriteElementString("DwellTimeMajorStation", DwellTimeMajorStation)
            w.WriteElementString("SpeedEntranceStation", SpeedEntranceStation)
            w.WriteElementString("SpeedManoeuvresAtStations", SpeedManoeuvresAtStations)
            w.WriteElementString("SpeedOperationalInterstation", SpeedOperationalInterstation)
            w.WriteElementString("atcnInitial", atcnInitial)
            w.WriteElementString("jerkLimit", jerkLimit)
            w.WriteElementString("Acceleration", Acceleration)
            w.WriteElementString("JerkBasic", JerkBasic)
            w.WriteElementString("g", g)

            w.WriteElementString("TAG", TAG)
            ' The cant table goes into a nested CANTSETTINGS element, which ReadXML passes to
            ' ReadDpointListFromXML.
            WriteDpointListToXML(w, CANTSETTINGS, "CANTSETTINGS", "List")
            w.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Fields with no matching element keep their current values, and unknown elements are
        ''' ignored. Numeric fields are converted implicitly from InnerText, so text that cannot be
        ''' read as a number raises a conversion error.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As XmlNodeList)
            For Each N As XmlNode In wn
                Select Case N.LocalName
                    Case "Name"
                        Name = N.InnerText
                    Case "Description"
                        Description = N.InnerText
                    Case "MODE"
                        MODE = N.InnerText

                    Case "MinRadius"
                        MinRadius = N.InnerText
                    Case "MinSpeedCurves"
                        MinSpeedCurves = N.InnerText
                    Case "DwellTime"
                        DwellTime = N.InnerText
                    Case "DwellTimeMajorStation"
                        DwellTimeMajorStation = N.InnerText
                    Case "SpeedEntranceStation"
                        SpeedEntranceStation = N.InnerText
                    Case "SpeedManoeuvresAtStations"
                        SpeedManoeuvresAtStations = N.InnerText
                    Case "SpeedOperationalInterstation"
                        SpeedOperationalInterstation = N.InnerText
                    Case "atcnInitial"
                        atcnInitial = N.InnerText
                    Case "jerkLimit"
                        jerkLimit = N.InnerText
                    Case "Acceleration"
                        Acceleration = N.InnerText
                    Case "JerkBasic"
                        JerkBasic = N.InnerText
                    Case "g"
                        g = N.InnerText

                    Case "TAG"
                        TAG = N.InnerText

                    Case "CANTSETTINGS"
                        ReadDpointListFromXML(N, CANTSETTINGS)

                    Case Else
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Gets the cant for radius myr from the table through Find_VALatX and scales it. The
        ''' factor is 0.001 by default, or 1/12 when MyU is 1. For example, a metric cant of 80
        ''' returns 0.08, and a feet-based cant of 3 returns 0.25.
        ''' </summary>
        Public Function ReturnCantConsistentUnits(ByRef myr As Double, ByRef MyU As Integer) As Double
            Dim WCant As Double
            If Find_VALatX(CANTSETTINGS, myr, WCant, 0) Then
                Dim U As Double = 0.001
                If MyU = 1 Then U = 0.08333333333333333
                Return WCant * U
            End If
            ' Used when Find_VALatX reports no value for the radius.
            Return 0
        End Function

    End Class

End Module
End Namespace
