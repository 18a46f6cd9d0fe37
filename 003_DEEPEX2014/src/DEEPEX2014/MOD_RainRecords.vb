' Stores rainfall measurements for one station. A RainFallRecord holds the station's location,
' position, plot colour and marker, plus a list of RainRecord values; each RainRecord is a
' timestamp with a rain amount and a rain-over-days amount. The module-level MyRainFallRecord is
' one shared instance. WriteToXML and ReadFromXML save and restore a record as a RainFallRecord
' element with nested RainRecord elements, storing dates as OLE Automation numbers.
' ImportFromTextFile fills the list from tab-separated lines of an already opened file, passing
' each date through dateFromText and then TextAndTimeToDate, and CopyTo copies every field into
' another record.
Imports System.Xml

Namespace DEEPEX2014
Module MOD_RainRecords
    ''' <summary>
    ''' It is shared by every user of the module and starts with the defaults set in New.
    ''' </summary>
    Public MyRainFallRecord As New RainFallRecord
    '------------------------------------------------------------
    Public Class RainFallRecord
        '-----------------------------------------------------------
        Public StationLocation As String
        Public Elevation As Double
        Public X As Double
        Public Y As Double
        Public Records As Generic.List(Of RainRecord)
        Public CumulativeTimeSpan As Double
        Public UseCumulative As Boolean
        Public MyColor As System.Drawing.Color
        Public MyMarker As Integer
        Public ShowInGraphs As Boolean


        '-----------------------------------------------------------
        Public Sub New()
            ' The list is created here so that WriteToXML, CopyTo and the import can use Records
            ' without checking for Nothing.
            Records = New Generic.List(Of RainRecord)
            StationLocation = "New location"
            ' The default plot style is blue with marker 5.
            MyColor = Color.Blue
            MyMarker = 5
        End Sub
        '-----------------------------------------------------------
        Public Sub WriteToXML(ByRef x As System.Xml.XmlWriter, ByVal iD As String)
            '-----------------------------------------------------------
            Dim i As Integer
            x.WriteStartElement("RainFallRecord")
            x.WriteAttributeString("id", iD)
            x.WriteElementString("StationLocation", StationLocation)
            x.WriteElementString("Elevation", Elevation)
            x.WriteElementString("X", Me.X)
            x.WriteElementString("Y", Y)
            ' The colour is stored as a signed ARGB integer, so Color.Blue becomes -16776961;
            ' ReadFromXML turns it back into a colour with Color.FromArgb.
            x.WriteElementString("MyColor", MyColor.ToArgb)
            x.WriteElementString("MyMarker", MyMarker)
            x.WriteElementString("CumulativeTimeSpan", CumulativeTimeSpan)
            x.WriteElementString("UseCumulative", UseCumulative)
            x.WriteElementString("ShowInGraphs", ShowInGraphs)

            i = Records.Count
            ' Only the count is written here. ReadFromXML has no case for this element and
            ' rebuilds the list from the RainRecord elements instead.
            x.WriteElementString("Records", i)
            If i > 0 Then
                For j As Integer = 0 To i - 1
                    ' The list index j becomes each record's id attribute.
                    WriteRainRecordToXML(x, Records(j), j)
                Next
            End If
            x.WriteEndElement()
        End Sub
        '------------------------------------------------------------------------
        Private Sub WriteRainRecordToXML(ByRef w As System.Xml.XmlWriter, ByRef R As RainRecord, ByRef ID As String)
            '------------------------------------------------------------------------
            w.WriteStartElement("RainRecord")
            w.WriteAttributeString("id", ID)
            ' Dates are written as OLE Automation day numbers, so noon on 1 January 1900 is 2.5,
            ' and Date.FromOADate reads them back.
            w.WriteElementString("MyDate", R.MyDate.ToOADate.ToString)
            w.WriteElementString("Rain", R.Rain)
            w.WriteElementString("RainOverDays", R.RainOverDays)
            w.WriteEndElement()
        End Sub
        '-------------------------------------------------------------
        Public Sub ReadFromXML(ByRef x1 As System.Xml.XmlNode)
            '-------------------------------------------------------------
            Dim MyRainRecord As RainRecord
            Dim MyNr As Integer
            Dim ColA As Color

            ' The list is cleared first so that reading into an existing record replaces its
            ' records instead of adding to them.
            Records.Clear()

            For Each x2 As XmlNode In x1.ChildNodes
                Select Case x2.LocalName
                    Case "StationLocation"
                        StationLocation = x2.InnerText
                    Case "Elevation"
                        Elevation = x2.InnerText
                    Case "X"
                        X = x2.InnerText
                    Case "Y"
                        Y = x2.InnerText
                    Case "RainOverDays"
                    Case "CumulativeTimeSpan"
                        CumulativeTimeSpan = x2.InnerText
                    Case "UseCumulative"
                        UseCumulative = x2.InnerText
                    Case "ShowInGraphs"
                        ShowInGraphs = x2.InnerText
                    Case "MyMarker"
                        MyMarker = x2.InnerText
                    Case "MyColor"
                        MyNr = CType(x2.InnerText, Integer)
                        ColA = Color.FromArgb(MyNr)
                        MyColor = ColA
                    Case "RainRecord"
                        ' MyRainRecord is one structure reused for every RainRecord element, so a
                        ' field missing from an element keeps the previous element's value. Add
                        ' stores a copy, so later reads do not change entries already in the list.
                        Call ReadRainRecordFromXML(x2, MyRainRecord)
                        Records.Add(MyRainRecord)
                End Select
            Next
        End Sub
        '-------------------------------------------------------------
        Private Sub ReadRainRecordFromXML(ByRef x1 As System.Xml.XmlNode, ByRef R As RainRecord)
            '-------------------------------------------------------------
            Dim ddStr As String
            Dim dd As Double

            ' Only fields that appear as child elements are assigned; the others in R stay as they
            ' were passed in.
            For Each x2 As XmlNode In x1.ChildNodes
                Select Case x2.LocalName
                    Case "MyDate"
                        ddStr = x2.InnerText
                        dd = CType(ddStr, Double)
                        R.MyDate = Date.FromOADate(dd)
                    Case "Rain"
                        R.Rain = CType(x2.InnerText(), Double)
                    Case "RainOverDays"
                        R.RainOverDays = CType(x2.InnerText, Double)
                End Select
            Next
        End Sub
        ''' <summary>
        ''' nFILE is a Visual Basic file number that the caller has opened for input, and this reads
        ''' it line by line until the end. The columns are date, time, rain and an optional
        ''' rain-over-days value.
        ''' </summary>
        Public Sub ImportFromTextFile(ByVal nFILE As Integer)
            ' Existing records are dropped even when no line imports.
            Records.Clear()

            While Not EOF(nFILE)
                Dim nLine As String = LineInput(nFILE)
                Dim Items() As String = nLine.Split(vbTab)
                Try
                    Dim MyDate As New Date
                    Dim DateParsedB As Boolean
                    ' Items(1) throws for a line without a tab. The Catch below skips such lines,
                    ' as well as lines with non-numeric rain or dates that dateFromText cannot
                    ' split.
                    MyDate = Me.TextAndTimeToDate(Items(0), Items(1), DateParsedB)
                    ' Lines whose date or time does not parse are left out without raising an
                    ' error.
                    If DateParsedB Then
                        Dim R As MOD_RainRecords.RainRecord
                        '90-04-2018<Key>	<Value>15:00</Value>	<Value>11</Value>
                        R.MyDate = MyDate
                        R.Rain = Items(2)
                        ' The fourth column is read only when the line has at least four columns.
                        If Not (Items.GetUpperBound(0) < 3) Then R.RainOverDays = Items(3)
                        Me.Records.Add(R)
                    End If
                Catch ex As Exception
                End Try
            End While
        End Sub
        Public Sub CopyTo(ByRef R As RainFallRecord)
            ' Any error moves on to the next assignment, so a copy that fails partway can leave R
            ' partly updated.
            On Error Resume Next
            ' Because R is ByRef, a new record created here replaces the caller's Nothing.
            If R Is Nothing Then R = New RainFallRecord
            R.StationLocation = Me.StationLocation
            R.Elevation = Me.Elevation
            R.X = Me.X
            R.Y = Me.Y
            R.CumulativeTimeSpan = Me.CumulativeTimeSpan
            R.UseCumulative = Me.UseCumulative
            R.ShowInGraphs = Me.ShowInGraphs
            R.MyColor = Me.MyColor
            R.MyMarker = Me.MyMarker
            ' When this record has no entries, R's list is left as it was rather than emptied.
            If Me.Records.Count > 0 Then
                R.Records.Clear()
                For i As Integer = 0 To Me.Records.Count - 1
                    ' RainRecord is a structure, so each entry is copied and the two lists share
                    ' no items.
                    R.Records.Add(Me.Records(i))
                Next
            End If
        End Sub

        '-----------------------------------------------------------
        Public Function TextAndTimeToDate(ByVal gDate As String, ByRef gTime As String, ByRef DateParsedB As Boolean) As Date
            '-----------------------------------------------------------
            Dim RES As Date = New Date


            ' The result is day/month/year text with a full year, which is the form TryParseExact
            ' expects below.
            Dim X As String = dateFromText(gDate)
            Dim T As String = gTime
            Dim d As DateTime = New Date
            ' This keeps only the date when text follows the year. For example, "3/25/2014 00:00"
            ' becomes "25/03/2014 00:00", which is then cut to "25/03/2014".
            If X.Length > 10 Then X = X.Substring(0, 10)
            DateParsedB = False


            Dim gg As String = X & " " & T

            ' The time must be in two-digit 24-hour HH:mm form such as "15:00"; "9:00" fails both
            ' patterns.
            If DateTime.TryParseExact(gg, "dd/MM/yyyy HH:mm", System.Globalization.CultureInfo.InvariantCulture, System.Globalization.DateTimeStyles.None, d) Then
                RES = d
                DateParsedB = True
            End If
            ' The two-digit-year pattern is also tried, and whichever pattern succeeds sets RES.
            If DateTime.TryParseExact(gg, "dd/MM/yy HH:mm", System.Globalization.CultureInfo.InvariantCulture, System.Globalization.DateTimeStyles.None, d) Then
                RES = d
                DateParsedB = True
            End If

            If DateParsedB Then

                Return (RES)
            Else
                ' When parsing fails, the result is Date's default value and DateParsedB is False.
                Return Nothing
            End If


        End Function
        '-----------------------------------------------------------
        Public Function dateFromText(ByVal gDate As String) As String
            '-----------------------------------------------------
            Dim Items() As String
            Dim YFull As String
            ' If the text has neither "/" nor "-", Items stays Nothing and Items(2) raises an
            ' error for the caller to handle.
            If gDate.Contains("/") Then
                Items = gDate.Split("/")
            ElseIf gDate.Contains("-") Then
                Items = gDate.Split("-")
            End If

            ' Years longer than two digits are kept. Two-digit years above 70 become 19xx. The
            ' other two-digit years, including "70", become 20xx.
            If Items(2).Length > 2 Then
                YFull = Items(2)
            ElseIf Val(Items(2)) > 70 Then
                YFull = "19" & Items(2)
            Else
                YFull = "20" & Items(2)
            End If

            ' Single-digit parts are padded, so "3" becomes "03".
            If Items(0).Length = 1 Then Items(0) = "0" & Items(0)
            If Items(1).Length = 1 Then Items(1) = "0" & Items(1)
            ' The first two parts are swapped, so month-first input such as "3/25/14" returns
            ' "25/03/2014".
            Return Items(1) & "/" & Items(0) & "/" & YFull
        End Function
    End Class
    '-----------------------------------------------------------
    Public Structure RainRecord
        ''' <summary>
        ''' RainRecord is a value type, so lists and callers hold copies rather than shared
        ''' references.
        ''' </summary>
        Public MyDate As System.DateTime
        Public Rain As Double
        Public RainOverDays As Double
    End Structure
    '-----------------------------------------------------------


End Module
End Namespace
