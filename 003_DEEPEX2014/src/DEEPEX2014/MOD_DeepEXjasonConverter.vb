' Converts a plain-text wall-analysis log into an indented JSON file. The log text is cut at each
' "Example number " marker, and each chunk becomes one WallExample. Within a chunk, each line is
' recognised by its leading text and handed to a small parser. Each parser returns a dictionary,
' so values serialize as nested JSON objects such as {"value", "unit"}. When a line does not
' match, the parsers return default values instead of throwing, except where a captured number
' cannot be parsed.
Imports System.Globalization
Imports System.IO
Imports System.Text.RegularExpressions
Imports Newtonsoft.Json

Namespace DEEPEX2014
Module MOD_DeepEXjasonConverter

    ''' <summary>
    ''' The whole input is read into memory. Any non-blank text before the first marker also becomes
    ''' an example, and its ExampleNumber stays 0.
    ''' </summary>
    Sub ConvertDeepEXtoJSON(ByRef filePath As String, ByRef outputFilePath As String)
        Dim fileContent As String = File.ReadAllText(filePath)

        ' Split logs into individual examples
        Dim examples = Regex.Split(fileContent, "Example number ").Where(Function(e) Not String.IsNullOrWhiteSpace(e)).ToList()

        Dim parsedExamples As New List(Of WallExample)

        ' Regex.Split removes the marker text, so each chunk starts with the example's number. For
        ' example, "Example number 3" followed by a newline and "File Processed: a.dat" yields a
        ' chunk whose first line is "3".
        For Each example As String In examples
            ' Split example into lines
            Dim lines = example.Split(New String() {vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)

            ' Each chunk gets a fresh object. A repeated single-value line overwrites the earlier
            ' value, while soil and support lines accumulate.
            Dim wallExample As New WallExample()

            ' Extract the first number from the first line of the example
            Dim firstNumberMatch = System.Text.RegularExpressions.Regex.Match(lines(0), "^\d+")
            ' If the first line does not begin with digits, ExampleNumber keeps its default of 0.
            If firstNumberMatch.Success Then
                wallExample.ExampleNumber = Integer.Parse(firstNumberMatch.Value)
            End If

            ' Parse the rest of the lines
            For Each line As String In lines

                ' Prefixes are matched case-sensitively at the very start of the line, so indented
                ' lines are skipped. Only the first matching branch runs.
                If line.StartsWith("File Processed:") Then
                    ' The split is limited to two pieces, so colons inside the value survive. For
                    ' example, "File Processed: C:\x.dat" gives "C:\x.dat".
                    wallExample.FileProcessed = line.Split(New Char() {":"c}, 2)(1).Trim()
                ElseIf line.StartsWith("Initial ground elevation=") Then
                    wallExample.InitialGroundElevation = ParseValueWithUnit(line, "Initial ground elevation")
                ElseIf line.StartsWith("Water elevation=") Then
                    wallExample.WaterElevation = ParseValueWithUnit(line, "Water elevation")
                ElseIf line.StartsWith("Elev. ") Then
                    wallExample.SoilConditions.Add(ParseSoilCondition(line))
                ElseIf line.StartsWith("Excavation depth:") Then
                    wallExample.ExcavationDepth = ParseValueWithUnit(line, "Excavation depth")
                ElseIf line.StartsWith("Wall depth:") Then
                    wallExample.WallDepth = ParseValueWithUnit(line, "Wall depth")
                ElseIf line.StartsWith("Top of wall elevation:") Then
                    wallExample.WallTopElevation = ParseValueWithUnit(line, "Top of wall elevation")
                ElseIf line.StartsWith("Recommended wall data:") Then
                    wallExample.RecommendedWall = ParseRecommendedWall(line)
                ElseIf line.StartsWith("Bracing method:") Then
                    wallExample.BracingMethod = line.Split(New Char() {":"c}, 2)(1).Trim()
                ElseIf line.StartsWith("Support ") AndAlso line.Contains("installed on stage") Then
                    wallExample.Supports.Add(ParseSupport(line))
                End If
            Next

            ' Add parsed example to the list
            parsedExamples.Add(wallExample)
        Next

        ' Convert parsed examples to JSON with nicer formatting
        Dim jsonOutput As String = JsonConvert.SerializeObject(parsedExamples, Formatting.Indented)

        ' Save the JSON file
        File.WriteAllText(outputFilePath, jsonOutput)

        Console.WriteLine("Conversion completed! JSON file saved.")
    End Sub

    ' Helper function to parse a line with a value, unit, and field name
    Private Function ParseValueWithUnit(line As String, field As String) As Dictionary(Of String, Object)
        ' Adjust the regex pattern based on whether it's "Excavation depth" (no '=' sign) or other fields (with '=' sign)
        Dim pattern As String
        ' These three labels are followed by a colon in the log, while the other labels use "=".
        ' For example, "Wall depth: 12.5 m" gives value 12.5 and unit "m".
        If field = "Excavation depth" OrElse field = "Wall depth" OrElse field = "Top of wall elevation" Then
            pattern = $"{field}:\s*(-?[\d.]+)\s*(\w+)"
        Else
            ' For example, "Water elevation= -3 ft" gives value -3 and unit "ft".
            pattern = $"{field}=\s*(-?[\d.]+)\s*(\w+)"
        End If

        Dim match As Match = Regex.Match(line, pattern)
        If match.Success Then
            ' InvariantCulture makes "." the decimal separator whatever the machine's locale.
            Return New Dictionary(Of String, Object) From {
            {"value", Double.Parse(match.Groups(1).Value, CultureInfo.InvariantCulture)},
            {"unit", match.Groups(2).Value}
        }
        End If
        ' The default value is the integer 0 rather than a Double, and the unit is "unknown".
        Return New Dictionary(Of String, Object) From {{"value", 0}, {"unit", "unknown"}}
    End Function


    ' Helper function to parse soil conditions
    Private Function ParseSoilCondition(line As String) As Dictionary(Of String, Object)
        ' Groups are elevation, optional unit word, and the rest of the line as description. For
        ' example, "Elev. 10 m Clay" gives 10, "m", "Clay". For "Elev. 10" the unit group is
        ' empty, so the unit defaults to "m" and the description is empty.
        Dim pattern As String = "Elev\.\s+(-?[\d.]+)\s*(\w*)\s*(.*)"
        Dim match As Match = Regex.Match(line, pattern)
        If match.Success Then
            Return New Dictionary(Of String, Object) From {
                {"elevation", New Dictionary(Of String, Object) From {
                    {"value", Double.Parse(match.Groups(1).Value, CultureInfo.InvariantCulture)},
                    {"unit", If(match.Groups(2).Success AndAlso Not String.IsNullOrWhiteSpace(match.Groups(2).Value), match.Groups(2).Value, "m")}
                }},
                {"description", match.Groups(3).Value.Trim()}
            }
        End If
        ' This runs when no number follows "Elev.". The first five characters, the "Elev." label,
        ' are dropped, and the remainder becomes the description at elevation 0.
        Return New Dictionary(Of String, Object) From {
            {"elevation", New Dictionary(Of String, Object) From {{"value", 0}, {"unit", "m"}}},
            {"description", line.Substring(Math.Min(5, line.Length)).Trim()}
        }
    End Function

    ' Helper function to parse recommended wall data
    Private Function ParseRecommendedWall(line As String) As Dictionary(Of String, Object)
        ' The split is limited to two pieces, so the description keeps any further colons.
        Dim parts = line.Split(New Char() {":"c}, 2)
        If parts.Length > 1 Then
            Return New Dictionary(Of String, Object) From {{"description", parts(1).Trim()}}
        End If
        Return New Dictionary(Of String, Object) From {{"description", ""}}
    End Function

    Private Function ParseSupport(line As String) As Dictionary(Of String, Object)

        ' This matches the exact wording, so "Support 2: installed on stage 4" gives support 2,
        ' stage 4.
        Dim pattern As String = "Support (\d+): installed on stage (\d+)"
        Dim match As Match = Regex.Match(line, pattern)

        If match.Success Then
            Return New Dictionary(Of String, Object) From {
            {"support_number", Integer.Parse(match.Groups(1).Value)},
            {"installed_stage", Integer.Parse(match.Groups(2).Value)}
        }
        Else
            ' Fallback if regex fails: Extract numbers in order
            Dim numbers As MatchCollection = Regex.Matches(line, "\d+")
            ' The first two digit runs are taken in order. For example, "Support 2 (strut)
            ' installed on stage 4" gives 2 and 4.
            If numbers.Count >= 2 Then
                Return New Dictionary(Of String, Object) From {
                {"support_number", Integer.Parse(numbers(0).Value)},
                {"installed_stage", Integer.Parse(numbers(1).Value)}
            }
            Else
                ' With fewer than two numbers, both fields become 0.
                Return New Dictionary(Of String, Object) From {
                {"support_number", 0},
                {"installed_stage", 0}
            }
            End If
        End If
    End Function


    ''' <summary>
    ''' This class defines the shape of one example in the JSON. Json.NET writes each public
    ''' property under its own name.
    ''' </summary>
    Public Class WallExample
        Public Property ExampleNumber As Integer
        Public Property FileProcessed As String
        Public Property InitialGroundElevation As Dictionary(Of String, Object)
        Public Property WaterElevation As Dictionary(Of String, Object)
        ''' <summary>
        ''' The list is created inline, so the parser can call Add without a null check.
        ''' </summary>
        Public Property SoilConditions As New List(Of Dictionary(Of String, Object))
        Public Property ExcavationDepth As Dictionary(Of String, Object)
        Public Property WallDepth As Dictionary(Of String, Object)
        Public Property WallTopElevation As Dictionary(Of String, Object)
        Public Property RecommendedWall As Dictionary(Of String, Object)
        Public Property BracingMethod As String
        Public Property Supports As New List(Of Dictionary(Of String, Object))

        ''' <summary>
        ''' The dictionaries start empty, so a field with no matching line serializes as {} rather
        ''' than null.
        ''' </summary>
        Public Sub New()
            ' Initialize properties that are Dictionary(Of String, Object) to empty dictionaries
            InitialGroundElevation = New Dictionary(Of String, Object)()
            WaterElevation = New Dictionary(Of String, Object)()
            ExcavationDepth = New Dictionary(Of String, Object)()
            WallDepth = New Dictionary(Of String, Object)()
            WallTopElevation = New Dictionary(Of String, Object)()
            RecommendedWall = New Dictionary(Of String, Object)()
        End Sub
    End Class

End Module
End Namespace
