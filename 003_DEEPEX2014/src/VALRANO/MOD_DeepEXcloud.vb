' Holds the application's cloud license state. GetLicense sends the stored credentials to the
' cloud service, decrypts the pipe-delimited reply, checks its status and product code, and
' switches on the modules the reply names. SetMods runs in the constructor, so the module list and
' the product code exist before any reply is compared. Credentials, and a list of three-field
' rows, are saved as one encrypted line per value through file number 181; each save or read first
' closes that number, then opens it and closes it again. The dcloud wrapper must be assigned
' before any call that connects, encrypts or decrypts.
Imports RenveVoCloud

Namespace DEEPEX2014
Module MOD_DeepEXcloud

    ''' <summary>
    ''' Shared instance used as the application-wide checker; ReadFromFile and ReadFromFile24 test
    ''' for the file's existence through this instance, not through Me.
    ''' </summary>
    Public DXremote As New DXremoteCheck
    ''' <summary>
    ''' Compared with the upper-cased first reply field, so the reply's letter case doesn't matter,
    ''' but this value must stay upper case to match.
    ''' </summary>
    Public tempRESDX As String = "OK"

    Public Class DXremoteCheck
        ''' <summary>
        ''' Joined to the file names by plain concatenation, so it must end with a path separator.
        ''' </summary>
        Public Shared GeneralDirectory As String
        '
        Public Fname As String = "Remote.TXT"
        Public Fname24 As String = "Remote24.TXT"
        ''' <summary>
        ''' Takes one of the four constants below and starts in the cloud mode.
        ''' </summary>
        Public LicenseMode As Integer = LicenseMode_DeepEXcloud
        Public Const LicenseMode_PCguard As Integer = 0
        Public Const LicenseMode_USB As Integer = 1
        Public Const LicenseMode_NetworkUSB As Integer = 2
        Public Const LicenseMode_DeepEXcloud As Integer = 3
        Public CheckAtIntervals As Boolean
        Public IntervalSeconds As Integer = 600
        Public dcloud As CloudServiceWrapper
        Public UserName As String
        Public Pass As String
        Public actCode As String
        Public OrderDate As Date
        Public TimeStamp As Date
        Public ProductCodeToMatch As String
        ''' <summary>
        ''' SetMods fills this in a fixed order, and ModuleIsActive looks modules up by that
        ''' position.
        ''' </summary>
        Public Modules As New List(Of ModuleCondition)
        Public IsNetWork As Integer
        Public DaysLeft As Integer
        Public DaysWarning As Integer = 30
        Public SkipInitialSetting As Boolean = False
        '
        Public EncrList As New List(Of List(Of String))
        '
        Sub New()
            SetMods()
        End Sub

        ''' <summary>
        ''' Reply fields by position: 0 status, 1 time stamp, 2 order date (or the error text when
        ''' the status fails), 3 product code, 4 comma list of module names, 5 network flag, 6 days
        ''' left, 7 handed to the chat client. The function returns True only when both the status
        ''' and the product code match.
        ''' </summary>
        Public Function GetLicense() As Boolean
            Dim Res As String = dcloud.Connect(UserName, Pass, actCode, ProductCodeToMatch)
            Res = dcloud.aes.DecryptString(Res)
            Dim sp As String() = Res.Split("|")
            ' The chat lock comes from a substring test on the whole reply and is set before the
            ' status is checked, and field 7 is read for every reply.
            If Res.Contains("AIchat") Then
                MOD_AI_Chat_Client.Locked = False
            Else
                MOD_AI_Chat_Client.Locked = True
            End If
            MOD_AI_Chat_Client.Retrieve(sp(7))
            If sp(0).ToUpper = tempRESDX Then 'OK
                ' A field that fails to parse leaves that date at its default value without
                ' raising an error.
                Date.TryParse(sp(1), TimeStamp)
                Date.TryParse(sp(2), OrderDate)
                TimeDX = TimeStamp
                Dim DXrep As String = sp(3)
                ' On a mismatch it returns before any module is touched, so the previous
                ' activation state remains.
                If sp(3) <> ProductCodeToMatch Then
                    Return False
                End If
                Dim maxindex As Integer = sp.GetUpperBound(0)
                ' A non-numeric field here leaves IsNetWork and DaysLeft at their earlier values.
                Try
                    IsNetWork = CInt(sp(5))
                    DaysLeft = CInt(sp(6))
                Catch ex As Exception

                End Try

                ' For example, "Slope,FEM" yields two names; List.Contains matches exactly and is
                ' case-sensitive, so "fem" activates nothing.
                Dim sortlist() As String = sp(4).Split(",")
                Dim listsort As New List(Of String)
                If sortlist IsNot Nothing Then
                    For i As Integer = 0 To sortlist.Length - 1
                        listsort.Add(sortlist(i))
                    Next
                End If
                ' Clearing first means a module missing from this reply ends up off, even if an
                ' earlier check had enabled it.
                DeactAll()
                For Each mdul As ModuleCondition In Modules
                    If listsort.Contains(mdul.Name) Then mdul.IsActive = True
                Next
                ' With DaysWarning at 30, a reply with 12 days left triggers the warning, while
                ' exactly 30 does not.
                If DaysLeft < DaysWarning Then LaunchDwarn(DaysLeft)

                Return True
            Else
                Try
                    ' If the third field is missing, the index throws, and the catch skips the
                    ' message box without a word.
                    Dim errs As String = sp(2)
                    MsgBox(errs, , MyProgName + ": License Error")
                Catch ex As Exception

                End Try

                Return False
            End If

        End Function

        Public Sub DeactAll()
            For Each Mdul As ModuleCondition In Modules
                Mdul.IsActive = False
            Next
        End Sub

        ''' <summary>
        ''' If both version flags are set, the second check wins. The order of the names fixes
        ''' module indices; for example, index 6 is "FEM".
        ''' </summary>
        Public Sub SetMods()
            '
            'setting the product rules
            '
            ProductCodeToMatch = "RenveVo25"
            If VersionIsQuayWallOnly Then ProductCodeToMatch = "QuayWalls25"
            If VersionIsMSEWALLOnly Then ProductCodeToMatch = "RetainEX25"
            '
            Modules.Clear()
            Dim LIstNames As New List(Of String)
            LIstNames.Add("Slope")
            LIstNames.Add("Cost")
            LIstNames.Add("Frame")
            LIstNames.Add("GravityWalls")
            LIstNames.Add("DXF")
            LIstNames.Add("BuildingDamage")
            LIstNames.Add("FEM")
            LIstNames.Add("HoloRenveVo")
            LIstNames.Add("CN Language")
            LIstNames.Add("Pile Abutments")
            LIstNames.Add("SoilEstimation")
            LIstNames.Add("Quay Walls")
            LIstNames.Add("Steel Connections")
            LIstNames.Add("Monitoring")
            LIstNames.Add("Tunnel settlement")
            LIstNames.Add("FEM3D")
            For Each nme As String In LIstNames
                Dim newmdul As New ModuleCondition With {.Name = nme}
                Modules.Add(newmdul)
            Next
        End Sub

        Sub SaveToFile24(ByRef EncryptList As List(Of List(Of String)))
            Dim MyFile As String = GeneralDirectory + Fname24
            SaveToFile24(MyFile, EncryptList)
        End Sub

        ''' <summary>
        ''' A row whose three fields are all non-empty is written as one encrypted "a,b,c" line; any
        ''' other row becomes an encrypted single space, so the file keeps one line per row. Each
        ''' row needs at least three elements.
        ''' </summary>
        Sub SaveToFile24(ByRef MyFile As String, ByRef EncryptList As List(Of List(Of String)))
            Try
                ' Releases file number 181 in case an earlier call left it open; the error raised
                ' when it isn't open is ignored.
                FileSystem.FileClose(181)
            Catch ex As Exception

            End Try

            Try
                FileSystem.FileOpen(181, MyFile, OpenMode.Output)
                For i As Integer = 0 To EncryptList.Count - 1
                    If EncryptList(i)(0) <> "" And EncryptList(i)(1) <> "" And EncryptList(i)(2) <> "" Then
                        FileSystem.WriteLine(181, dcloud.aes.EncryptToString(EncryptList(i)(0) & "," & EncryptList(i)(1) & "," & EncryptList(i)(2)))
                    Else
                        FileSystem.WriteLine(181, dcloud.aes.EncryptToString(" "))
                    End If
                Next
                FileSystem.FileClose(181)
            Catch ex As Exception
                FileSystem.FileClose(181)
            End Try
        End Sub


        Sub SaveToFile()
            Dim MyFile As String = GeneralDirectory + Fname
            SaveToFile(MyFile)
        End Sub

        ''' <summary>
        ''' Writes exactly three encrypted lines in this order: user, password, activation code. An
        ''' empty value is stored as the encryption of a single space. ReadFromFile reads the lines
        ''' back in the same order.
        ''' </summary>
        Sub SaveToFile(ByRef MyFile As String)
            Try
                FileSystem.FileClose(181)
            Catch ex As Exception

            End Try

            Try
                FileSystem.FileOpen(181, MyFile, OpenMode.Output)
                If UserName <> "" Then
                    FileSystem.WriteLine(181, dcloud.aes.EncryptToString(UserName))
                Else
                    FileSystem.WriteLine(181, dcloud.aes.EncryptToString(" "))
                End If
                If Pass <> "" Then
                    FileSystem.WriteLine(181, dcloud.aes.EncryptToString(Pass))
                Else
                    FileSystem.WriteLine(181, dcloud.aes.EncryptToString(" "))
                End If
                If actCode <> "" Then
                    FileSystem.WriteLine(181, dcloud.aes.EncryptToString(actCode))
                Else
                    FileSystem.WriteLine(181, dcloud.aes.EncryptToString(" "))
                End If

                FileSystem.FileClose(181)

            Catch ex As Exception
                FileSystem.FileClose(181)
            End Try
        End Sub

        Sub ReadFromFile()
            ' When the file is missing, nothing is read and the current credentials stay as they
            ' are.
            If My.Computer.FileSystem.FileExists(GeneralDirectory + DXremote.Fname) Then
                Dim MyFile As String = GeneralDirectory + Fname
                ReadFromFile(MyFile)
            End If

        End Sub

        Sub ReadFromFile24()
            If My.Computer.FileSystem.FileExists(GeneralDirectory + DXremote.Fname) Then
                Dim MyFile As String = GeneralDirectory + Fname24
                ReadFromFile24(MyFile)
            End If

        End Sub

        Sub ReadFromFile24(ByRef MyFile As String)
            Try
                FileSystem.FileClose(181)
            Catch ex As Exception

            End Try

            Try
                EncrList.Clear()
                FileSystem.FileOpen(181, MyFile, OpenMode.Input)
                Dim s As String = ""
                Do
                    s = FileSystem.LineInput(181)
                    ' FileSystem.WriteLine wraps strings in quote characters, so they are stripped
                    ' before decrypting.
                    s = s.Replace(Chr(34), "")
                    Dim realline As String = ""
                    If s <> " " Then realline = dcloud.aes.DecryptString(s)
                    Dim sp() As String = Split(realline, ",")
                    Dim Localist As New List(Of String)
                    ' A field that is empty or a single space is dropped, so a row can hold fewer
                    ' than three entries.
                    If sp(0) <> "" And sp(0) <> " " Then Localist.Add(sp(0))
                    If sp(1) <> "" And sp(1) <> " " Then Localist.Add(sp(1))
                    If sp(2) <> "" And sp(2) <> " " Then Localist.Add(sp(2))
                    EncrList.Add(Localist)
                Loop Until s Is Nothing
                FileSystem.FileClose(181)
            Catch ex As Exception
                FileSystem.FileClose(181)
            End Try


        End Sub


        Sub ReadFromFile(ByRef MyFile As String)
            Try
                FileSystem.FileClose(181)
            Catch ex As Exception

            End Try

            Try
                FileSystem.FileOpen(181, MyFile, OpenMode.Input)
                ' All three lines are read before any is decoded, so a file with fewer lines
                ' throws into the catch and no credential changes.
                Dim UserL As String = FileSystem.LineInput(181)
                Dim PassL As String = FileSystem.LineInput(181)
                Dim actC As String = FileSystem.LineInput(181)
                UserL = UserL.Replace(Chr(34), "")
                If UserL <> " " Then UserName = dcloud.aes.DecryptString(UserL)
                PassL = PassL.Replace(Chr(34), "")
                If PassL <> " " Then Pass = dcloud.aes.DecryptString(PassL)
                actC = actC.Replace(Chr(34), "")
                If actC <> " " Then actCode = dcloud.aes.DecryptString(actC)

                FileSystem.FileClose(181)
            Catch ex As Exception
                FileSystem.FileClose(181)
            End Try

        End Sub


        Public Function ModuleIsActive(ByRef Indx As Integer) As Boolean
            ' An index past the end of the list reports the module as inactive instead of
            ' throwing.
            If Indx > Modules.Count - 1 Then Return False
            Return Modules(Indx).IsActive
        End Function

    End Class

    Public Class ModuleCondition
        Public Name As String
        Public IsActive As Boolean
        Public Function IsActiveText() As String
            If IsActive Then Return "active"
            Return "disabled"
        End Function
    End Class

End Module
End Namespace
