' Allows a network check when a PerformNetworkCheck marker file exists in ParentDirectory or the
' licence mode is Licensed.
Imports DEEPEX2014.MOD_Licensing
Imports DEEPEX2014.MOD_DeepEXcloud

Namespace DEEPEX2014
  Module MOD_Parameters

    Public USBkeyFound As Boolean

    Public PerformNetworkCheck As Boolean

    Public Function CheckIfNetworkCheckCanBePerformed() As Boolean
      Dim DirFile1 As String = ParentDirectory & "PerformNetworkCheck.TXT"
      Dim DirFile2 As String = ParentDirectory & "PerformNetworkCheck.txt"

      Dim Test1 As Boolean

      ' Any file-system error is swallowed, so the result stays False unless the licence test
      ' below sets it.
      Try
        If My.Computer.FileSystem.FileExists(DirFile1) Then Test1 = True

        If My.Computer.FileSystem.FileExists(DirFile2) Then Test1 = True

      Catch ex As Exception

      End Try

      ' Licensed mode allows the check even when neither marker file exists.
      If DXremote.LicenseMode = eLicsenMode.Licensed Then Test1 = True

      Return Test1
    End Function

  End Module
End Namespace
