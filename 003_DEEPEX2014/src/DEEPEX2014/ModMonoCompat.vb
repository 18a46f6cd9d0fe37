Namespace DEEPEX2014
    ''' <summary>
    ''' Stand-in for a member of Visual Basic's run-time library that fails under Mono: CurDir with a
    ''' drive letter throws "Drive not found" there, as a Linux file system has no drives. It gives
    ''' the current folder, which is what the one file system holds; CurDir() without a drive is
    ''' the run-time library's own.
    ''' </summary>
    Public Module ModMonoCompat
        Public Function CurDir(ByVal Drive As Char) As String
            Return Microsoft.VisualBasic.FileSystem.CurDir()
        End Function

        Public Function CurDir() As String
            Return Microsoft.VisualBasic.FileSystem.CurDir()
        End Function
    End Module
End Namespace
