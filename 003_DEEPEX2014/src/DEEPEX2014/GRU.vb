' Hands displacement series to a Python GRU script and reads back its prediction. RunGru writes
' the train and test lists to a JSON file as three stages of one feature each. It then makes sure
' the Python engine has its modules, runs the script on that file, and parses the bracketed
' numbers found between the first two pipe-delimited markers of its console output. Gru_Data,
' Gru_Stage_Data and Feature set the shape of that JSON. RunGru_Features only writes a
' multi-feature JSON file.
Imports System.Text.RegularExpressions
Imports Newtonsoft.Json
Namespace DEEPEX2014
Public Class GRU

    Public Enum GRU_NormalizationMethods
        MaxValue
        Simnple
    End Enum
    ''' <summary>
    ''' Returns an empty list when the modules cannot be prepared or the output has no list. The
    ''' JSON file is written before that check, so it exists either way.
    ''' </summary>
    Public Shared Function RunGru(ByRef X_Train As List(Of Double), ByRef Y_Train As List(Of Double), ByRef X_Test As List(Of Double), ByRef LoadingScreen As FRM_AI_Loading_Screen) As List(Of Double)
        Dim DocumentFolder = MOD_DesignSections.GetDeepEXDocumentsFolder
        Dim Directory As String = DocumentFolder & "\" & ModMain.TemporaryFilesDirectory & "Python\Data\G_Data.json"
        Dim ParentDirectory As String = ModMain.ParentDirectory
        create_json_object_Disp(X_Train, Y_Train, X_Test, Directory)
        Dim PythonEnginedirectory = DocumentFolder & "\" & ModMain.TemporaryFilesDirectory & "Python\PythonEngine\python.exe"
        Dim PythonDirectory As String = ModMain.ParentDirectory & "\Python\PythonScripts\GRU.pyc"
        Dim PipModules As String() = {"Pip", "tensorflow"}
        Dim readyToRun As Boolean = MOD_Python.PrepareModules(PipModules, PythonEnginedirectory, LoadingScreen, False)
        If Not readyToRun Then Return New List(Of Double)
        Dim output As String = MOD_Python.RunPythonScriptWithJsonInput(PythonEnginedirectory, PythonDirectory, Directory, True)
        Dim z As New List(Of List(Of Double))
        z = ReadOutput(output)
        Return If(z.Count > 0, z.Item(0), New List(Of Double))
    End Function

    ''' <summary>
    ''' The stages go into the file in a fixed order: X_Train, Y_Train, then X_Test, each as one
    ''' named feature. Normalization is set to 4 and learning_rate to 0.02, overriding the class
    ''' defaults, while Normalization_Method stays 0.
    ''' </summary>
    Private Shared Sub create_json_object_Disp(ByRef X_Train As List(Of Double), ByRef Y_Train As List(Of Double), ByRef X_Test As List(Of Double), ByRef Directory As String)


        Dim gru_data As Gru_Data, X_Train_Stage As New List(Of Feature), Y_Train_Stage As New List(Of Feature), X_Test_Stage As New List(Of Feature)
        X_Train_Stage.Add(New Feature(X_Train, "X_TRAIN_Feature_0"))
        Y_Train_Stage.Add(New Feature(Y_Train, "Y_TRAIN_Feature_0"))
        X_Test_Stage.Add(New Feature(X_Test, "X_Test_Feature_0"))
        Dim Gru_Stages As New List(Of Gru_Stage_Data)
        Gru_Stages.Add(New Gru_Stage_Data With {
                       .Features = X_Train_Stage})
        Gru_Stages.Add(New Gru_Stage_Data With {
                       .Features = Y_Train_Stage})
        Gru_Stages.Add(New Gru_Stage_Data With {
            .Features = X_Test_Stage})

        gru_data = New Gru_Data With {
                       .Stages = Gru_Stages,
            .Normalization = 4,
            .learning_rate = 0.02
        }


        Dim output As String = JsonConvert.SerializeObject(gru_data, Formatting.Indented)

        ' WriteAllText replaces any earlier file at this path, so each call overwrites the
        ' previous input.
        System.IO.File.WriteAllText(Directory, output)

    End Sub
    ''' <summary>
    ''' Only writes the features to Gru.json; no items are ever added to the returned list.
    ''' </summary>
    Public Shared Function RunGru_Features(ByRef X1 As List(Of List(Of Double)), ByRef X2 As List(Of List(Of Double))) As List(Of List(Of Double))
        Dim Result As New List(Of List(Of Double))
        Dim DocumentFolder = MOD_DesignSections.GetDeepEXDocumentsFolder
        create_json_object_Mult_Features(X1, X2, DocumentFolder & "\" & ModMain.TemporaryFilesDirectory & "AI\PythonScripts")
        Dim PythonDirectory As String = DocumentFolder & "\" & ModMain.TemporaryFilesDirectory & "AI\PythonScripts\Gru.py"
        Dim PythonEnginedirectory As String = DocumentFolder & "\" & ModMain.TemporaryFilesDirectory & "AI\PythonEngine\python.exe"


        Return Result

    End Function
    Private Shared Sub create_json_object_Mult_Features(ByRef X1 As List(Of List(Of Double)), ByRef X2 As List(Of List(Of Double)), ByRef Directory As String)


        Dim gru_data As Gru_Data, Stage1 As New List(Of Feature), Stage2 As New List(Of Feature)
        ' X2 must have at least as many entries as X1, since both are indexed up to X1's count;
        ' extra X2 entries are ignored.
        For index = 0 To X1.Count - 1
            Stage1.Add(New Feature(X1(index), "Stage_1_Feature_" & index))
            Stage2.Add(New Feature(X2(index), "Stage_2_Feature_" & index))
        Next

        Dim Gru_Stages As New List(Of Gru_Stage_Data)
        Gru_Stages.Add(New Gru_Stage_Data With {
                       .Features = Stage1})
        Gru_Stages.Add(New Gru_Stage_Data With {
                       .Features = Stage2})

        gru_data = New Gru_Data With {
            .Stages = Gru_Stages,
            .Normalization = 4,
            .learning_rate = 0.02
        }
        ' create the json string from the gru_data object
        Dim output As String = JsonConvert.SerializeObject(gru_data, Formatting.Indented)
        ' save the json file
        System.IO.File.WriteAllText(Directory & "\" & "Gru.json", output)

    End Sub

    ''' <summary>
    ''' Read the output of the python script from the console.
    ''' </summary>
    ''' <param name="output"></param>
    ''' <returns></returns>
    Public Shared Function ReadOutput(ByVal output As String)
        Dim result As New List(Of List(Of Double))
        If output <> "" Then
            Dim TargetString As String = ""
            ' Use a regular expression to extract all substrings between "|"
            Dim pattern As String = "\|.*?\|"
            Dim pattern1 As String = "\[.*?\]"

            Dim matches As MatchCollection = Text.RegularExpressions.Regex.Matches(output, pattern)

            ' With fewer than two pipe-delimited matches, TargetString stays empty and its split
            ' gives one piece, so an empty result is returned.
            If matches.Count > 1 Then

                For Each match As Match In matches
                    ' Every iteration computes the same text, the part strictly between the first
                    ' two matches; for output |s|[1.5 2]|e| that is [1.5 2].
                    TargetString = output.Substring(matches(0).Index + matches(0).Value.Length, matches(1).Index - matches(0).Index - matches(0).Value.Length)
                Next

            Else

            End If


            ' Splitting on brackets isolates the list body; for [1.5 2] the pieces are empty, 1.5
            ' 2, and empty, and the empty pieces are skipped.
            Dim colsStr = TargetString.Split(New String() {"[", "]"}, StringSplitOptions.None)
            Dim Data As New List(Of String)
            Dim List As New List(Of Double)

            If colsStr.Length > 1 Then

                For Each str As String In colsStr
                    If str = "" Then Continue For
                    ' Numbers may be separated by line breaks, ampersands or spaces. Values from
                    ' every bracketed group are appended to the same list, so several groups are
                    ' flattened into one.
                    Dim subString = str.Split(New String() {vbCrLf, "&", " ", ""}, StringSplitOptions.None)
                    For Each s In subString
                        If s = "" Or s = vbCrLf Then Continue For
                        ' Double.Parse uses the invariant culture, so a token that is not a number
                        ' in that culture throws.
                        List.Add(Double.Parse(s, Globalization.CultureInfo.InvariantCulture))
                    Next
                    If List.Count = 0 Then Continue For
                Next
                ' When brackets were found the result holds exactly one list, possibly empty,
                ' which is why RunGru takes Item(0).
                result.Add(List)
                Return result
            End If

        End If
        Return result
    End Function

    ''' <summary>
    ''' Property names become the JSON keys, so renaming them changes the file format.
    ''' </summary>
    Public Class Gru_Data
        Public Property Normalization_Method As Integer = 0
        Public Property learning_rate As Double = 0.01
        Public Property Normalization As Double = 0
        Public Property Stages As List(Of Gru_Stage_Data)
    End Class
    Public Class Gru_Stage_Data

        Public Property Features As List(Of Feature)

    End Class
    Public Class Feature
        Public Property Name As String
        Public Property Values As New List(Of Double)
        Public Sub New(ByRef X1() As Double, ByVal NewName As String)
            Name = NewName
            For i = 0 To X1.Length - 1
                Values.Add(X1(i))
            Next
        End Sub
        ''' <summary>
        ''' Keeps a reference to the caller's list instead of copying it, unlike the array overload,
        ''' which copies element by element.
        ''' </summary>
        Public Sub New(ByRef X1 As List(Of Double), ByVal NewName As String)
            Name = NewName
            Values = X1
        End Sub
    End Class


End Class
End Namespace
