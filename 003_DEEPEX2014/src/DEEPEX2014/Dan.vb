' Builds a 2D frame model from nodes, beam elements and release springs, then solves it either
' in-process by a linear stiffness method or by writing text input files for an external engine
' executable and reading its results back. Callers add nodes first, because element and spring
' setup look nodes up by 1-based id, then fix supports and call solve, which picks the path from
' isplastic. Both paths order degrees of freedom with renumberDefinition (free first, then fixed)
' and fill Reactions in that fixed order. Both also give each element a 1-based global
' displacement column holding Ux, Uy, Rz for every node.
Namespace DEEPEX2014
Public Class FEManalysis
    Public isplastic As Boolean = False
    Public nodelist As New List(Of FemNode)
    Public elementlist As New List(Of Object)
    Public springlist As New List(Of springRelease2D)
    ''' <summary>
    ''' Assembled global stiffness and load arrays, indexed from 1 with three entries per node; they
    ''' are rebuilt on every elastic solve.
    ''' </summary>
    Private Koverall(,) As Single
    Private Foverall(,) As Single

    ''' <summary>
    ''' Column vector whose row k is the reaction at the k-th fixed degree of freedom in renumbered
    ''' order.
    ''' </summary>
    Private Reactions(,) As Single
    ''' <summary>
    ''' The id is stored, but lookups elsewhere use nodelist(id - 1), so nodes should be added with
    ''' ids 1, 2, 3… in list order.
    ''' </summary>
    Public Sub AddNewNode(ByVal x, ByVal y, ByVal id)
        Dim nodeadded As New FemNode
        nodeadded.x = x
        nodeadded.y = y
        nodeadded.id = id
        Me.nodelist.Add(nodeadded)
    End Sub

    Public Sub AddNewElements(ByVal id, ByVal nodei, ByVal nodej, ByVal A, ByVal E, ByVal I, ByVal ReleaseI, ByVal ReleaseJ, Optional ByVal plasticRelease = False)
        If Me.isplastic Then
            AddNewElementsPLastic(id, nodei, nodej, A, E, I, ReleaseI, ReleaseJ, plasticRelease)
            Return
        End If
        If ReleaseI And ReleaseJ Then
            Return
        End If
        If ReleaseI Then
            Dim element As New Beam2DRi
            element.inputProperties(Me.nodelist, nodei, nodej, E, I, A, 0)
            Me.elementlist.Add(element)
            Return
        End If
        If ReleaseJ Then
            Return
        End If
        Dim element1 As New Beam2D
        element1.inputProperties(Me.nodelist, nodei, nodej, E, I, A, -1)
        Me.elementlist.Add(element1)
    End Sub

    Public Sub AddNewElementsPLastic(ByVal id, ByVal nodei, ByVal nodej, ByVal A, ByVal E, ByVal I, ByVal ReleaseI, ByVal ReleaseJ, ByVal plasticrelease)
        If ReleaseI And ReleaseJ Then
            Return
        End If
        If ReleaseI Then
            Dim newnode As New FemNode
            newnode.x = Me.nodelist(nodei - 1).x
            newnode.y = Me.nodelist(nodei - 1).y
            ' Using Count + 1 as the id keeps id equal to list position + 1, so nodelist(id - 1)
            ' lookups stay valid.
            newnode.id = Me.nodelist.Count + 1
            Me.nodelist.Add(newnode)

            Dim element As New Beam2D
            element.inputProperties(Me.nodelist, nodei, nodej, E, I, A, newnode.id)
            Me.elementlist.Add(element)

            Dim Spring As New springRelease2D
            Spring.inputProperties(Me.nodelist, nodei, newnode.id, 10 * (4 * E * I), plasticrelease)
            Me.springlist.Add(Spring)

            Return
        End If

        If ReleaseJ Then
            Return
        End If

        Dim element2 As New Beam2D
        element2.inputProperties(Me.nodelist, nodei, nodej, E, I, A, -1)
        Me.elementlist.Add(element2)
    End Sub

    ''' <summary>
    ''' fix overwrites all three flags, so repeated calls replace earlier supports rather than
    ''' adding to them.
    ''' </summary>
    Public Sub FixNode(ByVal id, ByVal fixUx, ByVal FixUy, ByVal fixRz)
        Me.nodelist(id - 1).fix(fixUx, FixUy, fixRz)
    End Sub

    Public Function ReturnReactions()
        Return Reactions
    End Function
    Public Function solve()
        If isplastic Then
            Return SolvePLastic()
        End If
        SolveElastic()
        Return True
    End Function

    Public Sub SolveElastic()
        ' An upper bound of 3n gives indices 0..3n; only 1..3n are used, and row and column 0 stay
        ' zero.
        ReDim Koverall(Me.nodelist.Count * 3, Me.nodelist.Count * 3)
        ReDim Foverall(Me.nodelist.Count * 3, 1)


        Dim i As Integer
        For i = 1 To Me.elementlist.Count
            Me.elementlist(i - 1).AddStiffnessToGlobalMatrix(Koverall)
            Me.elementlist(i - 1).AddLoadToGlobalLoadMatrix(Foverall)
        Next


        Dim Fixednumber As Integer
        Dim Freenumber As Integer
        Dim ReNumbering() As Integer
        ReDim ReNumbering(Me.nodelist.Count * 3)
        Me.renumberDefinition(Me.nodelist, ReNumbering, Fixednumber, Freenumber)

        Dim Kcond(Me.nodelist.Count * 3, Me.nodelist.Count * 3) As Single
        Dim Fcond(Me.nodelist.Count * 3, 1) As Single

        Dim j As Integer

        ' Permutes rows and columns so that row i holds original degree of freedom ReNumbering(i),
        ' putting the free block in the top-left corner 1..Freenumber.
        For i = 1 To Me.nodelist.Count * 3
            For j = 1 To Me.nodelist.Count * 3
                Kcond(i, j) = Koverall(ReNumbering(i), ReNumbering(j))
            Next j
            Fcond(i, 1) = Foverall(ReNumbering(i), 1)
        Next i

        Dim Fconstrained(,) As Single
        Dim Dfree(,) As Single

        ' Loads at fixed degrees of freedom go to Fconstrained, and loads at free ones go to
        ' Dfree, which serves as the right-hand side for the free solve.
        Fconstrained = MatrixRange(Fcond, Freenumber + 1, Freenumber + Fixednumber, 1, 1)
        Dfree = MatrixRange(Fcond, 1, Freenumber, 1, 1)

        Dim Knn(,) As Single
        Dim Knc(,) As Single


        Knn = MatrixRange(Kcond, 1, Freenumber, 1, Freenumber)
        ' Knc pairs the fixed-dof rows with the free-dof columns, which is what links the free
        ' displacements to the support reactions.
        Knc = MatrixRange(Kcond, Freenumber + 1, Freenumber + Fixednumber, 1, Freenumber)


        Dim U(,) As Single
        U = CholeskyDecomposition(Knn, Dfree)

        ' Reactions are formed from Knc·U together with the loads already sitting on the supports.
        Me.Reactions = diffMatrix(multiplyMatrix(Knc, U), Fconstrained)


        Dim globalU(Fixednumber + Freenumber, 1) As Single

        ' Only free entries are scattered back to their original positions; fixed degrees of
        ' freedom stay at zero.
        For i = 1 To Freenumber
            globalU(ReNumbering(i), 1) = U(i, 1)
        Next i

        For i = 1 To Me.elementlist.Count
            Me.elementlist(i - 1).updateElements(globalU)
        Next i

    End Sub

    Public Function SolvePLastic()
        Dim modelurl As String = FEMsolutionsDirectory + "FrameAnalysis\model"
        Dim OUTurl As String = FEMsolutionsDirectory + "FrameAnalysis\results"
        Dim execurl = FEMsolutionsDirectory + "FrameAnalysis\"

        Dim FEMengineDir As String = ParentDirectory + FEMengineDirectory

        ' The model and results folders are created when missing, so the files below can be opened
        ' for writing.
        If Not System.IO.Directory.Exists(modelurl) Then
            System.IO.Directory.CreateDirectory(modelurl)
        End If

        If Not System.IO.Directory.Exists(OUTurl) Then
            System.IO.Directory.CreateDirectory(OUTurl)
        End If


        Dim filename As String
        filename = modelurl + "\nodes.txt"

        Using writetext As System.IO.StreamWriter = New System.IO.StreamWriter(filename)
            For i = 0 To Me.nodelist.Count - 1
                ' Each line holds the node id, x, y and a constant 3.
                writetext.WriteLine(nodelist(i).id & " " & Me.nodelist(i).x & " " & Me.nodelist(i).y & " " & 3)
            Next i
        End Using


        filename = modelurl + "\elements.txt"
        Dim bignode As Integer = Me.nodelist.Count + 1

        Using writetext As System.IO.StreamWriter = New System.IO.StreamWriter(filename)
            For i = 0 To Me.elementlist.Count - 1
                ' Elements are written first, then springs, into the same file; each object
                ' formats its own lines.
                Me.elementlist.Item(i).record(writetext)
            Next
            For i = 0 To Me.springlist.Count - 1
                Me.springlist.Item(i).record(writetext)
            Next



        End Using

        filename = modelurl + "\constraints.txt"
        Using writetext As System.IO.StreamWriter = New System.IO.StreamWriter(filename)
            For i = 0 To Me.nodelist.Count - 1
                ' Only nodes with at least one fixed flag are listed, with each flag written as 0
                ' or 1.
                If Me.nodelist(i).fixedUx Or Me.nodelist(i).fixedUy Or Me.nodelist(i).fixedRz Then
                    writetext.WriteLine(nodelist(i).id & " " & Convert.ToInt32(Me.nodelist(i).fixedUx) & " " & Convert.ToInt32(Me.nodelist(i).fixedUy) & " " & Convert.ToInt32(Me.nodelist(i).fixedRz))
                End If
            Next
        End Using

        ' The loads and materials files are created empty; element loads are written into
        ' stages.txt instead, through recordLoads.
        filename = modelurl + "\loads.txt"
        Using writetext As System.IO.StreamWriter = New System.IO.StreamWriter(filename)
        End Using

        filename = modelurl + "\materials.txt"
        Using writetext As System.IO.StreamWriter = New System.IO.StreamWriter(filename)
        End Using

        filename = modelurl + "\flowstages.txt"
        Using writetext As System.IO.StreamWriter = New System.IO.StreamWriter(filename)
            writetext.WriteLine("waterRo*g " & 9.81)
            writetext.WriteLine("stage " & 0)

            writetext.WriteLine("Dry")
        End Using

        filename = modelurl + "\stages.txt"

        Using writetext As System.IO.StreamWriter = New System.IO.StreamWriter(filename)
            ' Declares a single stage 0 with its tolerance and substep settings; the element loads
            ' and spring stage data follow on the lines below.
            writetext.WriteLine("stage " & 0 & " tol " & 0.01 & " substeptol " & 0.01 & " substepdist " & 1)
            For i = 0 To Me.elementlist.Count - 1
                Me.elementlist.Item(i).recordLoads(writetext)
            Next

            For i = 0 To Me.springlist.Count - 1
                Me.springlist(i).recordstage(writetext)
            Next

        End Using


        'nonlinear open frame analysis
        Dim anaysistype = 4

        Dim args As String

        Dim start As New ProcessStartInfo()
        start.FileName = (FEMengineDir + "FEMengine.exe").Replace("\"c, IO.Path.DirectorySeparatorChar) ' as systematicInteractor.RunAnalysis: under Mono a "\" in the path moves the engine's folder
        ' The arguments are the quoted model and results folders followed by analysis type 4.
        args = """" & modelurl & """ """ & OUTurl & """ " & anaysistype
        start.Arguments = args
        start.WorkingDirectory = execurl.TrimEnd("\"c)
        start.WindowStyle = ProcessWindowStyle.Hidden

        Dim FEMenginer = Process.Start(start)
        ' Blocks until the engine exits, so the result files are complete before they are read.
        FEMenginer.WaitForExit()

        ' For example, an exit code of 255 shifted left by 24 sets the sign bit, and the
        ' arithmetic shift right gives back -1.
        Dim answer As Integer = FEMenginer.ExitCode << 24 >> 24 ' the engine's code, read back as the signed byte a process status is on Linux (its -1 arrives as 255)
        FEMenginer.Dispose()
        ' Only -1 lets the method continue; any other code returns False and leaves Reactions and
        ' the elements untouched.
        If answer = -1 Then

        Else
            Return False
        End If


        Dim Fixednumber As Integer
        Dim Freenumber As Integer
        Dim ReNumbering() As Integer
        ReDim ReNumbering(Me.nodelist.Count * 3)
        renumberDefinition(Me.nodelist, ReNumbering, Fixednumber, Freenumber)

        ' Filled in the same node order as renumberDefinition's fixed block, so the layout matches
        ' the elastic path.
        ReDim Reactions(Fixednumber, 1)
        Dim tempR As Integer = 1
        Dim temparray() As String

        Dim textreader As System.IO.StreamReader
        Dim reactionfilename As String


        'reaction
        Dim step1 = 0
        reactionfilename = OUTurl + "/OUTreactions" & step1 & ".txt"
        textreader = New System.IO.StreamReader(reactionfilename)

        For j = 0 To Me.nodelist.Count - 1
            ' One line per node, in nodelist order, split on spaces or tabs with empty pieces
            ' dropped; columns 1 to 3 are taken for Ux, Uy and Rz.
            temparray = textreader.ReadLine.Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
            If Me.nodelist(j).fixedUx Then
                Reactions(tempR, 1) = temparray(1)
                tempR = tempR + 1
            End If
            If Me.nodelist(j).fixedUy Then
                Reactions(tempR, 1) = temparray(2)
                tempR = tempR + 1
            End If
            If Me.nodelist(j).fixedRz Then
                Reactions(tempR, 1) = temparray(3)
                tempR = tempR + 1
            End If

        Next
        textreader.Close()


        'displacements
        reactionfilename = OUTurl + "/OUTdisp" & step1 & ".txt"

        Dim globalU(Me.nodelist.Count * 3, 1) As Single
        textreader = New System.IO.StreamReader(reactionfilename)

        For j = 0 To Me.nodelist.Count - 1
            temparray = textreader.ReadLine.Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
            ' Node j's three values land in rows 3j+1 to 3j+3; for example, j = 2 fills rows 7, 8
            ' and 9. Duplicate hinge nodes are included because the array covers every node.
            globalU(3 * j + 1, 1) = temparray(0)
            globalU(3 * j + 2, 1) = temparray(1)
            globalU(3 * j + 3, 1) = temparray(2)
        Next
        textreader.Close()



        For i = 1 To Me.elementlist.Count
            Me.elementlist(i - 1).updateElementsFEM(globalU)
        Next i

        Return True

    End Function



    ''' <summary>
    ''' Example: with two nodes, where node 1 has Ux and Uy fixed and node 2 is free, the free pass
    ''' yields 3, 4, 5, 6 (NumFree = 4). The fixed pass then adds 1, 2 (NumFixed = 2), giving
    ''' ReNumbering(1..6) = 3, 4, 5, 6, 1, 2.
    ''' </summary>
    Public Sub renumberDefinition(ByRef nodelist, ByRef ReNumbering, ByRef NumFixed, ByRef NumFree)
        Dim i As Integer = 1
        Dim j As Integer
        For j = 1 To nodelist.Count
            If Not nodelist(j - 1).fixedUx Then
                ReNumbering(i) = (j - 1) * 3 + 1
                i = i + 1
            End If
            If Not nodelist(j - 1).fixedUy Then
                ReNumbering(i) = (j - 1) * 3 + 2
                i = i + 1
            End If
            If Not nodelist(j - 1).fixedRz Then
                ReNumbering(i) = (j - 1) * 3 + 3
                i = i + 1
            End If
        Next
        NumFree = i - 1
        For j = 1 To nodelist.Count
            If nodelist(j - 1).fixedUx Then
                ReNumbering(i) = (j - 1) * 3 + 1
                i = i + 1
            End If
            If nodelist(j - 1).fixedUy Then
                ReNumbering(i) = (j - 1) * 3 + 2
                i = i + 1
            End If
            If nodelist(j - 1).fixedRz Then
                ReNumbering(i) = (j - 1) * 3 + 3
                i = i + 1
            End If
        Next
        NumFixed = i - 1 - NumFree
    End Sub

    ''' <summary>
    ''' Writes each row of K from index 1 to K.txt inside url as one line of space-prefixed values,
    ''' using file number 1.
    ''' </summary>
    Public Sub exportStiffnessMatrix(url, ByRef K)
        Dim lines As String

        FileOpen(1, url & "\K.txt", OpenMode.Output)
        For i = 1 To UBound(K, 1)
            lines = ""
            For j = 1 To UBound(K, 2)
                lines = lines + " " & K(i, j)
            Next
            PrintLine(1, lines)
        Next
        FileClose(1)
    End Sub

End Class

Public Class FemNode
    Public id As Integer
    Public x As Single
    Public y As Single
    Public fixedUx As Boolean
    Public fixedUy As Boolean
    Public fixedRz As Boolean

    ''' <summary>
    ''' All three degrees of freedom start free until fix is called.
    ''' </summary>
    Public Sub New()
        fixedUx = False
        fixedUy = False
        fixedRz = False
    End Sub

    Public Sub fix(ByVal FixUx As Boolean, ByVal FixUy As Boolean, ByVal FixRz As Boolean)
        fixedUx = FixUx
        fixedUy = FixUy
        fixedRz = FixRz
    End Sub
End Class
End Namespace
