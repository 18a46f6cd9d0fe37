' Holds one bitmap font's glyph table for 3D text: for each character of textbase, a texture
' position and a size in pixels. The constructor maps each character to its index. load14Font or
' load20Font then fills the tables from a text file with one line per glyph and loads the matching
' image under this font's id. Both loaders share the same parsing; only the file names differ.
Imports DEEPEX2014.PublicClass

Namespace DEEPEX2014
Public Class font3D
    Public id As Integer
    Private listofchars As New List(Of Integer)

  
    ''' <summary>
    ''' The position of a character in this string is its glyph index. The lines of the font file
    ''' must follow the same order.
    ''' </summary>
    Public textbase As String = " !""#$%&'()*+,-./0123456789:;<=>?@ABCDEFGHIJKLMNOPQRSTUVWXYZ[\]^_`abcdefghijklmnopqrstuvwxyz{|}~"
    ''' <summary>
    ''' Declared with upper bound 94, giving 95 entries, one per textbase character.
    ''' </summary>
    Public xi(94) As Double
    Public yi(94) As Double
    Public Cwidth(94) As Double
    Public Cheight(94) As Double
    Public cheightMax As Double
    Public Dict As New System.Collections.Generic.Dictionary(Of String, Integer)

    ''' <summary>
    ''' Dict.Add would throw on a repeated key, so textbase must hold no duplicate characters.
    ''' </summary>
    Public Sub New(ByVal id)
        Me.id = id
        Dim ii As Integer = 0
        For Each c As Char In textbase
            Dict.Add(c, ii)
            ii = ii + 1
        Next
    End Sub

    Public Sub load14Font()
        Dim deepexdocumentspath = GetDeepEXDocumentsFolder()
        Dim deepexdocumentspathtemp = deepexdocumentspath & "\" & TemporaryFilesDirectory

        Dim graphics3Dpath As String = ""
        ' In release builds the font files are read from the graphics3D folder under
        ' ParentDirectory; otherwise they come from the 3dgraphics folder in the temporary files
        ' area.
        If VersionRelease = True Then
            graphics3Dpath = ParentDirectory & "graphics3D\"
        Else
            graphics3Dpath = GetDeepEXDocumentsFolder() & "\" & TemporaryFilesDirectory & "3dgraphics\"
        End If

        ' Reset so that cheightMax reflects only the file loaded now.
        cheightMax = 0.0
        Dim fname As String = graphics3Dpath & "arial14.txt"
        Dim fl As System.IO.StreamReader = New System.IO.StreamReader(fname)
        Dim sc As String()
        Dim k As Integer = 0
        While Not fl.EndOfStream
            ' Empty entries are dropped, so fields may be separated by any run of spaces. Each
            ' line needs at least four numeric fields.
            sc = fl.ReadLine.Split(New String() {" ", "   "}, StringSplitOptions.RemoveEmptyEntries)
            ' Positions are stored as texture coordinates, so a pixel x of 128 becomes 0.5. Widths
            ' and heights stay in pixels.
            xi(k) = sc(0) / 256.0
            yi(k) = sc(1) / 256.0
            Cwidth(k) = sc(2)
            Cheight(k) = sc(3)
            cheightMax = Math.Max(cheightMax, Cheight(k))
            ' A file with more than 95 lines would write past the arrays and throw.
            k += 1
        End While
        fl.Dispose()
        ' The atlas image is loaded under this font's id, after the tables are filled.
        loadtexture(id, graphics3Dpath & "arial14.png")
    End Sub
    Public Sub load20Font()
        Dim deepexdocumentspath = GetDeepEXDocumentsFolder()
        Dim deepexdocumentspathtemp = deepexdocumentspath & "\" & TemporaryFilesDirectory

        Dim graphics3Dpath As String = ""
        If VersionRelease = True Then
            graphics3Dpath = ParentDirectory & "graphics3D\"
        Else
            graphics3Dpath = GetDeepEXDocumentsFolder() & "\" & TemporaryFilesDirectory & "3dgraphics\"
        End If

        cheightMax = 0.0
        Dim fname As String = graphics3Dpath & "arial20.txt"
        Dim fl As System.IO.StreamReader = New System.IO.StreamReader(fname)
        Dim sc As String()
        Dim k As Integer = 0
        While Not fl.EndOfStream
            sc = fl.ReadLine.Split(New String() {" ", "   "}, StringSplitOptions.RemoveEmptyEntries)
            xi(k) = sc(0) / 256.0
            yi(k) = sc(1) / 256.0
            Cwidth(k) = sc(2)
            Cheight(k) = sc(3)
            cheightMax = Math.Max(cheightMax, Cheight(k))
            k += 1
        End While
        fl.Dispose()
        loadtexture(id, graphics3Dpath & "arial20.png")
    End Sub
End Class
End Namespace
