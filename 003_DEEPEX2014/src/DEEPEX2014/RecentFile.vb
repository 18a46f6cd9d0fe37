Namespace DEEPEX2014
Public Class RecentFile
    Private myFilePath As String
    Private myFileName As String

    ''' <summary>
    ''' The path must hold at least one backslash or slash; with neither, LastIndexOfAny returns -1
    ''' and the first Substring call throws.
    ''' </summary>
    Public Sub New(ByVal fileFullPath As String)
        ' The path is cut at its last backslash or slash. Example: "C:\Work\plan.dwg" gives
        ' folder "C:\Work" and name "plan.dwg"; "/home/a/plan.dwg" gives "/home/a" and "plan.dwg".
        myFilePath = fileFullPath.Substring(0, fileFullPath.LastIndexOfAny({"\"c, "/"c}))
        myFileName = fileFullPath.Substring(fileFullPath.LastIndexOfAny({"\"c, "/"c}) + 1)
    End Sub
    Public ReadOnly Property FilePath() As String
        Get
            Return myFilePath
        End Get
    End Property
    Public ReadOnly Property FileName() As String
        Get
            Return myFileName
        End Get
    End Property
    ''' <summary>
    ''' Shows only the file name, for example "plan.dwg", without its folder.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return myFileName
    End Function
    ''' <summary>
    ''' Always joins with a backslash, so "/home/a/plan.dwg" comes back as "/home/a\plan.dwg".
    ''' </summary>
    Public Function GetFullPath() As String
        Return myFilePath + "\" + myFileName
    End Function
    ''' <summary>
    ''' Two entries match when their rebuilt full paths compare equal as strings; an object of any
    ''' other type gives False.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If TypeOf obj Is RecentFile Then
            Dim objRef As RecentFile = CType(obj, RecentFile)
            If objRef.GetFullPath = GetFullPath Then Return True
        End If
        Return False

    End Function
End Class
End Namespace
