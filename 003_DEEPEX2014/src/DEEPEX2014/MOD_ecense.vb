Imports System.Runtime.InteropServices
Imports System.IO
Imports DEEPEX2014.MOD_Parameters


Namespace DEEPEX2014
Module MOD_ecense

    Public GeneralLicStatus As String
    Public GeneralDemoMode As Boolean
    ''' <summary>
    ''' Result of the last licensing dialog: 0 accepted, 1 another licensing method chosen, -1
    ''' cancelled. It persists between calls.
    ''' </summary>
    Public Other As Integer = 0
    Public ServerNameGLOBAL As String
    Public ServerPortGLOBAL As String

    ''' <summary>
    ''' When True, the software-lock fallback is never attempted.
    ''' </summary>
    Public SKipSWCHK As Boolean

    ''' <summary>
    ''' Decides at start-up whether the program may run and sets the module flags. The online
    ''' licence is tried first. The software-lock library is used only if the remote path reports
    ''' "Other" and SKipSWCHK is False. Returns False when the user exits or no licence is found.
    ''' </summary>
    Public Function CheckSoilSpecial(ByRef LabelRet As String, Optional ByRef MyAPPlog As ScratchWriter = Nothing) As Boolean
        ' These are cleared on every call so that a result from an earlier attempt does not carry
        ' over.
        GeneralLicStatus = ""
        USBkeyFound = False

        Dim Success As Boolean

        '#Region "REMOTE CODE"

        DXremote.LicenseMode = 3
        ' LicenseMode is set to 3 on the line above, so this branch is taken whenever that value
        ' holds, not only when the label or Caps Lock asks for it.
        If DXremote.LicenseMode = 3 Or LabelRet = "Please select the correct format of your Licensing Method" Or My.Computer.Keyboard.CapsLock = True Then
            Success = CheckRemote(True, LabelRet, MyAPPlog)
            ' "Other" means the user chose another licensing method in the dialog. That case falls
            ' through to the software-lock check with Success still False. "Exit" stops start-up,
            ' and any other label returns the remote result as is.
            If LabelRet = "Other" Then
            ElseIf LabelRet = "Exit" Then
                Return False
            Else
                Return Success
            End If

        End If
        '#End Region

        If SKipSWCHK = False Then
            ' Success can only be True here if the remote branch was skipped, so this normally
            ' always runs the local check.
            If Success = False Then
                Try
                    ' An exception from the native calls, or from reading an unfilled structure
                    ' when the library is not loaded, is absorbed here and leaves Success False.
                    Success = CheckEcense()
                Catch ex As Exception

                End Try

                If Success = True Then
                    GeneralLicStatus = "Software based activation is on" & vbNewLine
                End If

            End If
        End If

        Return Success
    End Function

    ''' <summary>
    ''' Reads the software-lock library state and sets the module flags from it. Returns True only
    ''' for an unlocked licence or a demo with days left.
    ''' </summary>
    Public Function CheckEcense() As Boolean

        Dim InterfaceFuncs As New AltPcgi
        Dim MyPcgiData As AltPcgi.PCG_INTERFACE_STRUCT
        Dim ReturnCode As Integer 'Status of calling Pcgi_GetInterfaceData
        Dim Democheck As Integer

        ' When the library is not loaded, this returns -1 and the structure keeps its default
        ' values.
        ReturnCode = AltPcgi.GetInterfaceData(MyPcgiData)


        ' Called after GetInterfaceData so that the demo fields are refreshed in the same
        ' structure.
        Democheck = AltPcgi.CheckDemoLimitations(MyPcgiData)

        ' ProtectionMethod 0, which is also the value of an unfilled structure, goes through the
        ' demo check. Every other value skips it, so the "1" case and Case Else behave the same.
        Select Case MyPcgiData.PCGI_ProtectionMethod.ToString                           ' only used if protection is set to Software Lock
            Case "0"
                GoTo myDemoCheck

            Case "1"
                GoTo NormalProtection

            Case Else
                GoTo NormalProtection
        End Select


myDemoCheck:

        ' When the demo is not active, control falls through to NormalProtection and the real
        ' licence status decides.
        If MyPcgiData.PCGI_DemoModeActive = "1" Then                                            'the product is running on demo mode
            ' DemoDaysLeft is unsigned, so this means at least one day is left.
            If MyPcgiData.PCGI_DemoDaysLeft > 0 Then                                            'the demo has not expired yet

                ' A running demo unlocks every module. IsFixedLanguageCN and Enable_HDD are left
                ' as they were.
                CheckEcense = True
                EnableSlopeItems = True
                EnableCostItems = True
                EnableFrame3Dcalcs = True
                GeneralDemoMode = True
                Enable_RT_Wall = True
                Enable_DXF = True
                Enable_BuildingDamage = True
                Enable_FEM = True
                Enable_FEM3D = True
                Enable_HOLO = True
                Enable_PILE_ABUTMENTS = True
                Enable_SoilEst = True
                EnableSteelConnections = True
                EnableQuayModule = True
                EnableMonitoring = True
                EnableTunnelSettlement = True
                EnableMSE = True
            Else
                EnableSlopeItems = False
                EnableCostItems = False
                EnableFrame3Dcalcs = False
                GeneralDemoMode = False
                Enable_DXF = False
                Enable_RT_Wall = False
                Enable_BuildingDamage = False
                Enable_FEM = False
                Enable_FEM3D = False
                Enable_HOLO = False
                Enable_PILE_ABUTMENTS = False
                Enable_SoilEst = False
                EnableSteelConnections = False
                EnableQuayModule = False
                EnableMonitoring = False
                EnableTunnelSettlement = False
                EnableMSE = False

            End If

            ' Leaving here means an expired demo is never rescued by ApplicationStatus or by the
            ' feature bytes.
            Exit Function                                                       'continue with the demo mode
        End If
NormalProtection:
        ' Only status 1 (unlocked) counts as licensed. Demo (2) and limited licence (3) return
        ' False here, but the feature flags below are still applied.
        If MyPcgiData.PCGI_ApplicationStatus.ToString = "1" Then
            CheckEcense = True
        Else
            CheckEcense = False
        End If

        ' Each of the 16 Features bytes is one flag, and only a byte equal to 1 enables it. The
        ' indices 0 to 15 must stay in step with the ModuleIsActive indices used in CheckRemote.
        If MyPcgiData.PCGI_Features(0) = "1" Then
            EnableSlopeItems = True
        Else
            EnableSlopeItems = False
        End If
        If MyPcgiData.PCGI_Features(1) = "1" Then
            EnableCostItems = True
        Else
            EnableCostItems = False
        End If
        If MyPcgiData.PCGI_Features(2) = "1" Then
            EnableFrame3Dcalcs = True
        Else
            EnableFrame3Dcalcs = False
        End If

        If MyPcgiData.PCGI_Features(3) = "1" Then
            Enable_RT_Wall = True
        Else
            Enable_RT_Wall = False
        End If

        If MyPcgiData.PCGI_Features(4) = "1" Then
            Enable_DXF = True
        Else
            Enable_DXF = False
        End If

        If MyPcgiData.PCGI_Features(5) = "1" Then
            Enable_BuildingDamage = True
        Else
            Enable_BuildingDamage = False
        End If

        If MyPcgiData.PCGI_Features(6) = "1" Then
            Enable_FEM = True
        Else
            Enable_FEM = False
        End If

        If MyPcgiData.PCGI_Features(7) = "1" Then
            Enable_HOLO = True
        Else
            Enable_HOLO = False
        End If

        If MyPcgiData.PCGI_Features(8) = "1" Then
            ' Index 8 locks the interface language rather than enabling a module.
            IsFixedLanguageCN = True
        Else
            IsFixedLanguageCN = False
        End If

        If MyPcgiData.PCGI_Features(9) = "1" Then
            Enable_PILE_ABUTMENTS = True
        Else
            Enable_PILE_ABUTMENTS = False
        End If

        If MyPcgiData.PCGI_Features(10) = "1" Then
            Enable_SoilEst = True
        Else
            Enable_SoilEst = False
        End If

        If MyPcgiData.PCGI_Features(11) = "1" Then
            EnableQuayModule = True
        Else
            EnableQuayModule = False
        End If

        If MyPcgiData.PCGI_Features(12) = "1" Then
            EnableSteelConnections = True
        Else
            EnableSteelConnections = False
        End If

        If MyPcgiData.PCGI_Features(13) = "1" Then
            EnableMonitoring = True
        Else
            EnableMonitoring = False
        End If

        If MyPcgiData.PCGI_Features(14) = "1" Then
            EnableTunnelSettlement = True
        Else
            EnableTunnelSettlement = False
        End If

        If MyPcgiData.PCGI_Features(15) = "1" Then
            Enable_FEM3D = True
        Else
            Enable_FEM3D = False
        End If

        ' MSE has no feature byte of its own and always follows the quay module flag.
        EnableMSE = EnableQuayModule

        ' Must stay after the feature reads, or they would overwrite these two flags. This forces
        ' the modules on but does not change the function result.
        If VersionIsQuayWallOnly = True Then
            Enable_RT_Wall = True
            EnableQuayModule = True
        End If

    End Function
    Public Function TempNetSettings() As Boolean

        Dim SettingsFileName As String = GetDeepEXDocumentsFolder()
        ' TemporaryFilesDirectory is joined directly to the file name, so it must end with a path
        ' separator. The same applies to ParentDirectory below.
        SettingsFileName = SettingsFileName & "\" & TemporaryFilesDirectory & "NETSETTINGS.txt"

        Dim successR As Boolean = False
        If My.Computer.FileSystem.FileExists(SettingsFileName) Then
            Try

                ' File number 155 is fixed, so it must not be open elsewhere when this runs.
                FileOpen(155, SettingsFileName, OpenMode.Input)

                ' Reading past the end of a short file throws. The Catch absorbs that and leaves
                ' the result False.
                ServerNameGLOBAL = LineInput(155)
                ServerPortGLOBAL = LineInput(155)
                If ServerNameGLOBAL <> "" And ServerPortGLOBAL <> "" Then
                    successR = True
                End If
            Catch ex As Exception

            End Try
            ' Placed after the Try so the file is closed even when a read fails.
            FileClose(155)
        End If

        If successR = False Then

            SettingsFileName = ParentDirectory & "NETSETTINGS.txt"


            If My.Computer.FileSystem.FileExists(SettingsFileName) Then
                Try

                    FileOpen(155, SettingsFileName, OpenMode.Input)

                    ServerNameGLOBAL = LineInput(155)
                    ServerPortGLOBAL = LineInput(155)
                    If ServerNameGLOBAL <> "" And ServerPortGLOBAL <> "" Then
                        successR = True
                    End If
                Catch ex As Exception

                End Try
                FileClose(155)
            End If

        End If

        Return successR

    End Function

    ''' <summary>
    ''' Checks for deepex licence in a cloud environment and queries if required
    ''' </summary>
    Public Function CheckRemote(ByRef AlwaysShowFRM As Boolean, ByRef labelstr As String, ByRef MyAPPlog As ScratchWriter) As Boolean

        If MyAPPlog IsNot Nothing Then MyAPPlog.WriteMSG("Reading remotes")

        ' Both cached files are read before deciding whether a dialog is needed.
        DXremote.ReadFromFile24()                                                               'get cached license data from a file

        If MyAPPlog IsNot Nothing Then MyAPPlog.WriteMSG("Remote 24 folder read complete")


        DXremote.ReadFromFile()                                                                 'get cached license data from a file

        If MyAPPlog IsNot Nothing Then MyAPPlog.WriteMSG("Remote folder read complete")
        ' Holding Caps Lock forces the licensing dialog even when no label was passed. Otherwise
        ' the dialog opens only for a non-empty label.
        If My.Computer.Keyboard.CapsLock = True Then

            LaunchDXremote(labelstr)
            If MyAPPlog IsNot Nothing Then MyAPPlog.WriteMSG("DX Launch completed: " & labelstr)

        Else

            If labelstr <> "" Then
                LaunchDXremote(labelstr)
                If MyAPPlog IsNot Nothing Then MyAPPlog.WriteMSG("DX Launch completed: " & labelstr)
            End If

        End If

        ' Other is module-level and is only changed by LaunchDXremote. If no dialog was shown in
        ' this call, the value from an earlier call still decides.
        If Other = 1 Then
            labelstr = "Other"
            Return False
        ElseIf Other = -1 Then
            labelstr = "Exit"
            Return False
        Else

            ' If any of the three cached credentials is empty, a dialog is shown so that
            ' GetLicense is never attempted without them.
            If (DXremote.UserName = "" Or DXremote.Pass = "" Or DXremote.actCode = "") Then


                If MyAPPlog IsNot Nothing Then MyAPPlog.WriteMSG("DX Launch empty")
                Dim FN As New FRM_RemoteDX(DXremote, labelstr)
                If MyAPPlog IsNot Nothing Then MyAPPlog.WriteMSG("DX Launch empty completed")
                ' A cancelled dialog returns False without changing labelstr.
                If FN.getVals = False Then
                    Return False
                End If
                If FN.StoreB = True Then
                    DXremote.SaveToFile()
                    ' Activation entries are written to the second cache only when there is more
                    ' than one. LaunchDXremote also writes a single entry when all credentials are
                    ' present.
                    If FN.ACtList.Count > 1 Then
                        DXremote.SaveToFile24(FN.ACtList)
                        If MyAPPlog IsNot Nothing Then MyAPPlog.WriteMSG("DX Launch save completed")
                    End If
                End If

            End If

            ' Runs with the cached or newly entered credentials. On failure GeneralLicStatus
            ' records the reason and the module flags are left unchanged.
            Dim FoundLic As Boolean = DXremote.GetLicense()
            If FoundLic = False Then
                GeneralLicStatus = "License cannot be obtained"
                Return False
            Else
                GeneralLicStatus = "Remote license obtained"
                ' Indices 0 to 15 mirror the Features byte order read in CheckEcense.
                EnableSlopeItems = DXremote.ModuleIsActive(0)
                EnableCostItems = DXremote.ModuleIsActive(1)
                EnableFrame3Dcalcs = DXremote.ModuleIsActive(2)
                Enable_RT_Wall = DXremote.ModuleIsActive(3)
                Enable_DXF = DXremote.ModuleIsActive(4)
                Enable_BuildingDamage = DXremote.ModuleIsActive(5)
                Enable_FEM = DXremote.ModuleIsActive(6)
                Enable_HOLO = DXremote.ModuleIsActive(7)

                IsFixedLanguageCN = DXremote.ModuleIsActive(8)
                Enable_PILE_ABUTMENTS = DXremote.ModuleIsActive(9)
                Enable_SoilEst = DXremote.ModuleIsActive(10)
                EnableQuayModule = DXremote.ModuleIsActive(11)
                EnableMSE = EnableQuayModule
                EnableSteelConnections = DXremote.ModuleIsActive(12)
                EnableMonitoring = DXremote.ModuleIsActive(13)
                EnableTunnelSettlement = DXremote.ModuleIsActive(14)
                Enable_FEM3D = DXremote.ModuleIsActive(15)
                ' HDD has no index of its own and follows FEM3D. It is set only on this remote
                ' path.
                Enable_HDD = Enable_FEM3D
                ' Adds one "name: state" line per module to the status text.
                For Each CI As ModuleCondition In DXremote.Modules
                    GeneralLicStatus = GeneralLicStatus & vbCrLf & CI.Name & ": " & CI.IsActiveText()
                Next

                Return FoundLic
            End If
        End If

    End Function

    ''' <summary>
    ''' Only launches the remote licensing box
    ''' </summary>
    Public Sub LaunchDXremote(Optional ByVal ret As String = "")

        Dim FN As New FRM_RemoteDX(DXremote, ret)                                  'Load REMOTE dialogue base on global remote user info
        ' The order matters: choosing another licensing option sets Other to 1 even when the
        ' dialog also reports values. Only after that does getVals decide between -1 (cancelled)
        ' and 0 (accepted).
        If FN.licensingOption <> 0 Then
            Other = 1
        ElseIf FN.getVals = False Then
            Other = -1
        ElseIf FN.getVals = True Then
            Other = 0
        End If

        If FN.getVals = False Then
            Return
        End If

        ' Credentials are saved only when the user asked to store them. A single activation entry
        ' is saved only if all three credentials are present.
        If FN.StoreB = True Then
            DXremote.SaveToFile()


            If FN.ACtList.Count > 1 Then
                DXremote.SaveToFile24(FN.ACtList)
            ElseIf FN.ACtList.Count = 1 And DXremote.UserName <> "" And DXremote.Pass <> "" And DXremote.actCode <> "" Then

                DXremote.SaveToFile24(FN.ACtList)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Late-bound wrappers for the software-lock library. Each entry point is resolved by number
    ''' through the library's "I10" export. When resolution fails, the wrappers return -1, or an
    ''' empty string for RemoveLicense; -1 is not one of the ReturnCodes values.
    ''' </summary>
    Public Class AltPcgi

        Private Const INTERFACE_DLL As String = "iDLL64.DLL"

        <DllImport("kernel32.dll", EntryPoint:="GetModuleHandle", CharSet:=CharSet.Ansi)>
        Private Shared Function GetModuleHandle(ByVal lpModuleName As String) As IntPtr
        End Function

        Private Declare Function GetProcAddress Lib "kernel32.dll" (ByVal mhandle As IntPtr, ByVal procedureName As String) As IntPtr



        ''' <summary>
        ''' Signature of the "I10" lookup, which takes a FunctionID number and returns that
        ''' function's address, or zero if the number is unknown.
        ''' </summary>
        Private Delegate Function GetAltFunctionAddress(ByVal functionID As Int32) As IntPtr

        ''' <summary>
        ''' These numbers are passed to the native lookup, so they must keep the library's
        ''' numbering.
        ''' </summary>
        Enum FunctionID                                                                 'Numbers the interface functions

            GetInterfaceData = 1
            UpdateCustomCounters = 2
            UnlockApplication = 3
            RemoveLicense = 4
            TransferLicense = 5
            ExtendLicense = 6
            CheckDemoLimitations = 7
            CheckLimitedLicense = 8
            FreeAppInstance = 9

            CountActiveInstances = 10

            CountActiveNetworkSeats = 11
            SetLicenseValidityPeriod = 12

            SetSerialNumber = 13
            InvalidateSerialNumber = 14

            LoadActivationFile = 15
            CheckForUsbDrive = 16
        End Enum

        ''' <summary>
        ''' The values run from 0 upward in declaration order and must match the library's codes.
        ''' For example, PCGI_SUCCESS_DEMO_EXTENDED is 5 and PCGI_ERROR_DEMO_MODE_DISABLED is 17.
        ''' Inserting or reordering a member shifts every later value.
        ''' </summary>
        Enum ReturnCodes                                                                                'Numbers the return codes of the licensing functions

            PCGI_STATUS_OK
            PCGI_ERROR_WRONG_STRUCTURE_SIZE                                                     'The size of the supplied structure does not match the size of the PCG_INTERFACE_STRUCT structure. This may happen if an older interface DLL is used with a newer API. The interface DLL and API must be updated to the latest version

            PCGI_ERROR_INVALID_ACTIVATION_CODE
            PCGI_ERROR_ALREADY_UNLOCKED
            PCGI_SUCCESS_APPLICATION_UNLOCKED
            PCGI_SUCCESS_DEMO_EXTENDED                                                              '5
            PCGI_ERROR_DEMO_CANT_BE_EXTENDED                                                        '6 (also UpdateCustomCounters)
            PCGI_UNKNOWN_ERROR                                                                      'Internal error

            PCGI_ERROR_LICENSE_CANT_BE_REMOVED                                                      '8. The license cannot be removed. This may happen if the license was already removed, or if the license is marked as non-removable
            PCGI_ERROR_APPLICATION_IS_LOCKED                                                    'This error code will be returned if the application is in locked state (due to demo limitations, etc...)
            PCGI_ERROR_TRANSFER_IMPOSSIBLE                                                          ' Returned if transfer is not allowed, failed due to internal error, or if the ownership of the license can be transferred only a limited number of times, and this limit has been exceed
            PCGI_ERROR_LICENSE_EXTENSION_ERROR                                                  'Returned by PCGI_ExtendLicense if license extension is disabled by the activation service, or activation code is repeated

            PCGI_ERROR_LIMITED_LICENSE_DISABLED                                                 'The unlocking code didn’t enable the limited usage license feature
            PCGI_ERROR_LICENSE_EXTENSION_DISABLED                                               'The unlocking code didn’t enable the license extension feature

            PCGI_ERROR_INVALID_EXTENSION_PERIOD                                                 'The extension period must be comprised between 0 and 9999. The product serial number can be used to bypass this limitation and use any extension period. Please note that the product serial number must be kept confidential
            PCGI_ERROR_EVALUATION_PERIOD_EXPIRED                                                'The unlocking code has enabled the evaluation feature, but the evaluation period has expired. Evaluation can be done only once
            PCGI_ERROR_LICENSE_EXPIRED                                                          'The license has expired (in the case an expiring license is applied for the product)

            PCGI_ERROR_DEMO_MODE_DISABLED                                                       '17 (also PCGI_ExtendLicense). Demo mode not enabled by the linking options used to mix the application with the license management library

            PCGI_ERROR_LICENSE_UPDATE_DISABLED                                                  'Returned by CheckDemoLimitations and CheckLimitedLicense, resp. if the demo mode and/or limited license feature have not been enabled, OR if both are enabled, but the end user has not yet launched the product
            PCGI_ERROR_INVALID_VALIDITY_PERIOD                                                  'Validity period has been set to 0, incorrect values or is repeated.
            PCGI_ERROR_SERIAL_NUMBERS_DISABLED

            PCGI_ERROR_INVALID_SERIAL_NUMBER
            PCGI_ERROR_ACTIVATION_FILE_DISABLED                                                 'Returned by LoadActivationFile, if loading activation files is disallowed by the activation service.

            PCGI_ERROR_ACTIVATION_FILE_ERROR                                                    'Returned by LoadActivationFile, if there is an error with the file, or the file is not found. Read on about activation files in the Application protection section of this guide.

            PCGI_ERROR_WRONG_PROTECTION_METHOD                                                  'The function called is valid only if product protection scheme is set to USB key by the activation service, but software lock is used. The interface DLL is probably wrong, i.e. the version linked with the protected application is different from the one distributed with the protection core DLL included in the “Activation and Demos” item.

            PCGI_ERROR_USB_DRIVE_MISSING                                                            'if the protection is not found and the protection is set to USB key by the activation service, the USBApp does not check for the protection and instead it checks if a generic USB drive is attached to the computer. If not, PCGI_ERROR_USB_DRIVE_MISSING is returned (software lock is used). If a removable USB drive is detected, instead, the ‘OnApplicationLocked' event is triggered. Therefore the application program should be able to check for the presence of the protection


        End Enum

        ''' <summary>
        ''' Sequential with Pack 1 so no padding is inserted. The field order and widths must match
        ''' the native structure exactly. With the widths listed here and one byte per ANSI
        ''' character, Marshal.SizeOf gives 1308 bytes; adding, removing or resizing any field
        ''' changes that figure.
        ''' </summary>
        <StructLayout(LayoutKind.Sequential, pack:=1)>
        Structure PCG_INTERFACE_STRUCT
            Dim PCGI_Size As UInt32                                                                                             'Size of structure (in bytes)
            <MarshalAs(UnmanagedType.ByValTStr, Sizeconst:=44)> Dim PCGI_ApplicationName As String                              '[char PCGI_ApplicationName[44]] Name of license used to lock the application
            <MarshalAs(UnmanagedType.ByValTStr, Sizeconst:=52)> Dim PCGI_UserName As String                                     '[char PCGI_UserName[52]] End user's name
            <MarshalAs(UnmanagedType.ByValTStr, Sizeconst:=104)> Dim PCGI_UserAddress As String                                 '[char PCGI_UserAddress[104]] End user's address
            <MarshalAs(UnmanagedType.ByValTStr, Sizeconst:=104)> Dim PCGI_UserCompany As String                                 '[char PCGI_UserCompany[104]]
            <MarshalAs(UnmanagedType.ByValTStr, Sizeconst:=52)> Dim PCGI_UserCustomInfo1 As String                              '[char PCGI_UserCustomInfo1[52]]]
            <MarshalAs(UnmanagedType.ByValTStr, Sizeconst:=52)> Dim PCGI_UserCustomInfo2 As String                              '[char PCGI_UserCustomInfo2[52]]]
            <MarshalAs(UnmanagedType.ByValTStr, Sizeconst:=52)> Dim PCGI_UserCustomInfo3 As String                              '[char PCGI_UserCustomInfo3[52]]]
            Dim PCGI_ProtectionMethod As UInt32                                                                                 'Protection method for this application:{PCGI_SOFTWARE_LOCK 1, PCGI_USB_KEY 2, PCGI_USB_KEY_DATA 3}

            Dim PCGI_SiteCode As UInt32                                                                                         'Current site code
            Dim PCGI_MachineID01 As UInt16                                                                                      'Current Machine ID01
            Dim PCGI_MachineID02 As UInt16                                                                                      'Current Machine ID02
            Dim PCGI_MachineID03 As UInt16                                                                                      'Current Machine ID03
            Dim PCGI_MachineID04 As UInt16                                                                                      'Current Machine ID04
            Dim PCGI_NextSiteCode As UInt32                                                                                     'If Pcgi_LicenseStatus=PCGI_PENDING_LICENSE_REMOVAL, then this field contains the site code that we should be “unregistered” from (i.e., the transfer can be completed in the new site only when the activation code is also registered at the PCAS)
            Dim PCGI_NextMachineID01 As UInt16                                                                                  'If the state is pending, that’s the Machine ID that should be saved to the wording place.
            Dim PCGI_NextMachineID02 As UInt16                                                                                  'If the state is pending, that’s the Machine ID that should be saved to the wording place.
            Dim PCGI_NextMachineID03 As UInt16                                                                                  'If the state is pending, that’s the Machine ID that should be saved to the wording place.
            Dim PCGI_NextMachineID04 As UInt16                                                                                  'If the state is pending, that’s the Machine ID that should be saved to the wording place.
            Dim PCGI_ApplicationStatus As UInt32                                                                                'Application status{PCGI_APPLICATION_LOCKED 0, PCGI_APPLICATION_UNLOCKED 1, PCGI_DEMO_MODE 2, PCGI_LIMITED_LICENSE 3, PCGI_APPLICATION_LOCKED_PERMANENTLY 5}
            <MarshalAs(UnmanagedType.ByValTStr, Sizeconst:=200)> Dim PCGI_ActivationCode As String                              'The activation code entered by the end user
            Dim PCGI_SerialNumbersEnabled As UInt32                                                                             'Returns 1 if the activation service has enabled this feature
            Dim PCGI_SerialNumberSet As UInt32                                                                                  'Non-0 if the serial number has been entered by the end user
            <MarshalAs(UnmanagedType.ByValTStr, Sizeconst:=24)> Dim PCGI_SerialNumber As String                                 'The serial number set by the end user (zero terminated)
            <MarshalAs(UnmanagedType.ByValTStr, Sizeconst:=16)> Dim PCGI_SerialNumberFeatures As String                         'The Features field is used when the serial number is validated by the PCG_SetSerialNumber functionm to specify which functions should be enabled after serial number validation. A serial number can either enable specific features, or a feature code stored in the Features field of the PCG_INTERFACE_STRUCT structure. The Features field can contain information on which software module(s) to enable or disable, or on which database(s) to enable or disable, or both.
            ''' <summary>
            ''' Read as 16 separate bytes. CheckEcense treats each byte as one whole flag rather
            ''' than testing individual bits.
            ''' </summary>
            <MarshalAs(UnmanagedType.ByValArray, Sizeconst:=16, arraysubtype:=UnmanagedType.U1)> Dim PCGI_Features() As Byte    'Product features in single bit form [16 bytes]
            <MarshalAs(UnmanagedType.ByValArray, Sizeconst:=10, arraysubtype:=UnmanagedType.U4)> Dim PCGI_Counters() As UInt32  '10 custom counters associated to the current end user app specified by the activation code. Like the time counters, the custom counters can be either checked only, or incremented. Only the custom counters are used to perform pay per use protection. Each time a custom counter is incremented, it will be decremented on server side. If the count becomes 0, the Alpha customer site will become locked until its custom counter is replenished via a web application. Thus, custom counters can be used to limit the number of times the Alpha customer site runs according to an internet transaction. Refer to Web pay per use protection section for the flow chart of pay per use application
            Dim PCGI_DemoModeActive As UInt32                                                                                   'Returns 1 if the end user is running the demo: 0 if the demo time has expired or if the application just installed has not been launched yet
            Dim PCGI_DemoDaysLeft As UInt32                                                                                     'Number of days left in demo mode
            Dim PCGI_DemoUsesLeft As UInt32                                                                                     'Number of instances left in demo mode
            <MarshalAs(UnmanagedType.ByValTStr, Sizeconst:=12)> Dim PCGI_DemoFixedStartDate As String                           'This and the following field are returned only if Demo Mode activated; this is the fixed start date (not the start date of the current demo instance) (gmt)
            <MarshalAs(UnmanagedType.ByValTStr, Sizeconst:=12)> Dim PCGI_DemoFixedExpDate As String                             'This is the final, latest expiration date - not applicable to extension codes (gmt) (the date time saved in the activation service is GMT time)
            Dim PCGI_LimitedLicenseActive As UInt32                                                                             'Returns 1 if the end user is in the time limited license period: 0 if the time limited license period has expired or if the application just installed has not been launched yet
            Dim PCGI_LimitedLicenseDaysLeft As UInt32                                                                           'Number of days left in time limited license mode
            Dim PCGI_LimitedLicenseUsesLeft As UInt32                                                                           'Number of instances left in limited license mode
            <MarshalAs(UnmanagedType.ByValTStr, Sizeconst:=12)> Dim PCGI_LimLicFixedStartDate As String                         'This and the following field are returned only if Limited License Mode activated; this is the fixed start date (not the start date of the current demo instance) (gmt)
            <MarshalAs(UnmanagedType.ByValTStr, Sizeconst:=12)> Dim PCGI_LimLicFixedExpDate As String                           'This is the final, latest expiration date - not applicable to extension codes (gmt) (the date time saved in the activation service is GMT time)
            Dim PCGI_MaxAppInstances As UInt32                                                                                  '0 if no limit specified; maximum number of concurrent instances allowed (individual license)
            Dim PCGI_MaxNetworkSeats As UInt32                                                                                  '0 if no limit; maximum number of simultaneous network instances allowed (network seat license)
            Dim PCGI_NetCfgFileLoaded As UInt32                                                                                 'True if LoadActivationFile has been successfully called for the current application
            <MarshalAs(UnmanagedType.ByValTStr, Sizeconst:=12)> Dim PCGI_NetCfgStartDate As String                              'Start date in the activation date (the date time saved in the activation service is GMT time)
            <MarshalAs(UnmanagedType.ByValTStr, Sizeconst:=12)> Dim PCGI_NetCfgExpDate As String                                'End date (the date time saved in the activation service is GMT time)
            Dim PCGI_UpdateID As UInt32                                                                                         'ID number identifying the update and custom counters status
            Dim PCGI_UpdatesPolicyDays As UInt32                                                                                'Interval in days between two library updates, assigned by the activation service.
            <MarshalAs(UnmanagedType.ByValTStr, Sizeconst:=12)> Dim PCGI_UpdatesPolicyStart As String                           'Update start interval (the date time saved in the activation service is GMT time)
            <MarshalAs(UnmanagedType.ByValTStr, Sizeconst:=12)> Dim PCGI_UpdatesPolicyEnd As String                             'Update end interval (the date time saved in the activation service is GMT time)
            Dim PCGI_DemoTimer As UInt32                                                                                        '0 if demo timer is disabled, else the last timestamp (PCGI_DEMO_MODE only) (current date time obtained from the network time server is GMT time)
            Dim PCGI_DemoTimerLimit As UInt32                                                                                   '0 if demo timer is disabled, else number of hours since last end user access before the application gets locked (PCGI_DEMO_MODE only) (the date time saved in the activation service is GMT time)
            Dim PCGI_LicenseTransfers As UInt32                                                                                 'Number of times the ownership of the license has been transfered
            <MarshalAs(UnmanagedType.ByValTStr, Sizeconst:=356)> Dim PCGI_Reserved As String                                    '[356 bytes]
        End Structure

        ''' <summary>
        ''' StdCall with ANSI strings. Every delegate below must match the native signature exactly,
        ''' or the stack and arguments are corrupted.
        ''' </summary>
        <UnmanagedFunctionPointer(CallingConvention.StdCall, CharSet:=CharSet.Ansi)>
        Private Delegate Function Alt_GetInterfaceData(ByRef pis As PCG_INTERFACE_STRUCT) As Int32
        <UnmanagedFunctionPointer(CallingConvention.StdCall, CharSet:=CharSet.Ansi)>
        Private Delegate Function Alt_UpdateCustomCounters(ByRef pis As PCG_INTERFACE_STRUCT) As Int32
        <UnmanagedFunctionPointer(CallingConvention.StdCall, CharSet:=CharSet.Ansi)>
        Private Delegate Function Alt_UnlockApplication(ByVal ActivationCode As String) As Int32
        <UnmanagedFunctionPointer(CallingConvention.StdCall, CharSet:=CharSet.Ansi)>
        Private Delegate Function Alt_RemoveLicense(ByRef RemovalCode As UInt32) As Int32
        <UnmanagedFunctionPointer(CallingConvention.StdCall, CharSet:=CharSet.Ansi)>
        Private Delegate Function Alt_TransferLicense(ByVal SiteCode As UInt32, <MarshalAs(UnmanagedType.LPStr)> ByVal NewActivationCode As Text.StringBuilder) As Int32
        <UnmanagedFunctionPointer(CallingConvention.StdCall, CharSet:=CharSet.Ansi)>
        Private Delegate Function Alt_ExtendLicense(ByVal ActivationCode As String) As Int32
        <UnmanagedFunctionPointer(CallingConvention.StdCall, CharSet:=CharSet.Ansi)>
        Private Delegate Function Alt_CheckDemoLimitations(ByRef pis As PCG_INTERFACE_STRUCT) As Int32
        <UnmanagedFunctionPointer(CallingConvention.StdCall, CharSet:=CharSet.Ansi)>
        Private Delegate Function Alt_CheckLimitedLicense(ByRef pis As PCG_INTERFACE_STRUCT) As Int32
        <UnmanagedFunctionPointer(CallingConvention.StdCall, CharSet:=CharSet.Ansi)>
        Private Delegate Function Alt_FreeAppInstance() As Int32
        <UnmanagedFunctionPointer(CallingConvention.StdCall, CharSet:=CharSet.Ansi)>
        Private Delegate Function Alt_CountActiveInstances() As Int32
        <UnmanagedFunctionPointer(CallingConvention.StdCall, CharSet:=CharSet.Ansi)>
        Private Delegate Function Alt_CountActiveNetworkSeats() As Int32
        <UnmanagedFunctionPointer(CallingConvention.StdCall, CharSet:=CharSet.Ansi)>
        Private Delegate Function Alt_SetLicenseValidityPeriod(ByVal Period As Int32) As Int32
        <UnmanagedFunctionPointer(CallingConvention.StdCall, CharSet:=CharSet.Ansi)>
        Private Delegate Function Alt_SetSerialNumber(ByVal SerialNumber As String) As Int32
        <UnmanagedFunctionPointer(CallingConvention.StdCall, CharSet:=CharSet.Ansi)>
        Private Delegate Function Alt_InvalidateSerialNumber() As Int32
        <UnmanagedFunctionPointer(CallingConvention.StdCall, CharSet:=CharSet.Ansi)>
        Private Delegate Function Alt_LoadActivationFile(ByVal ActivationFile As String) As Int32
        <UnmanagedFunctionPointer(CallingConvention.StdCall, CharSet:=CharSet.Ansi)>
        Private Delegate Function Alt_CheckForUsbDrive() As Int32

        ''' <summary>
        ''' Looks up the native function on every call; nothing is cached. GetModuleHandle only
        ''' finds a module that is already loaded into the process and never loads it. If iDLL64.DLL
        ''' is absent, or the "I10" export or the numbered entry is missing, this returns Nothing
        ''' and every wrapper falls back to -1.
        ''' </summary>
        Private Shared Function GetAlternateInterfaceFunction(ByVal functionID As Int32, ByVal fType As Type) As [Delegate]
            Dim cmsModule As IntPtr = GetModuleHandle(INTERFACE_DLL)
            If cmsModule = IntPtr.Zero Then
                Return Nothing
            End If
            Dim cmsGetAltFunctionAddress As IntPtr = GetProcAddress(cmsModule, "I10")
            If cmsGetAltFunctionAddress = IntPtr.Zero Then
                Return Nothing
            End If

            Dim pGetAltFunctionAddress As GetAltFunctionAddress = DirectCast(Marshal.GetDelegateForFunctionPointer(cmsGetAltFunctionAddress, GetType(GetAltFunctionAddress)), GetAltFunctionAddress)

            ' functionID is passed as the raw FunctionID number, so the enum values must match the
            ' library's own numbering.
            Dim pAltFunctionInternal As IntPtr = pGetAltFunctionAddress(functionID)
            If pAltFunctionInternal = IntPtr.Zero Then
                Return Nothing
            End If
            Return Marshal.GetDelegateForFunctionPointer(pAltFunctionInternal, fType)
        End Function
        Public Shared Function GetInterfaceData(ByRef pis As PCG_INTERFACE_STRUCT) As Int32

            ' The library reads PCGI_Size to check the caller's layout, so it must be set before
            ' the call. A layout that disagrees is answered with return code 1.
            pis.PCGI_Size = CUInt(Marshal.SizeOf(pis))
            Dim ptr As Alt_GetInterfaceData = CType(GetAlternateInterfaceFunction(FunctionID.GetInterfaceData, GetType(Alt_GetInterfaceData)), Alt_GetInterfaceData)
            If ptr Is Nothing Then
                Return -1
            End If

            Return ptr(pis)
        End Function
        Public Shared Function UpdateCustomCounters(ByRef pis As PCG_INTERFACE_STRUCT) As Int32
            pis.PCGI_Size = CUInt(Marshal.SizeOf(pis))
            Dim ptr As Alt_UpdateCustomCounters = CType(GetAlternateInterfaceFunction(FunctionID.UpdateCustomCounters, GetType(Alt_UpdateCustomCounters)), Alt_UpdateCustomCounters)
            If ptr Is Nothing Then
                Return -1
            End If
            Return ptr(pis)
        End Function
        Public Shared Function UnlockApplication(ByVal ActivationCode As String) As Int32
            Dim ptr As Alt_UnlockApplication = CType(GetAlternateInterfaceFunction(FunctionID.UnlockApplication, GetType(Alt_UnlockApplication)), Alt_UnlockApplication)
            If ptr Is Nothing Then
                Return -1
            End If
            Return ptr(ActivationCode)
        End Function
        ''' <summary>
        ''' Returns the removal code as eight hex digits, for example 255 gives "000000FF". The
        ''' result is empty both when the call fails and when the library is not loaded, so the
        ''' return code is lost.
        ''' </summary>
        Public Shared Function RemoveLicense() As String
            Dim RemovalCode As UInt32 = 0
            Dim ptr As Alt_RemoveLicense = CType(GetAlternateInterfaceFunction(FunctionID.RemoveLicense, GetType(Alt_RemoveLicense)), Alt_RemoveLicense)
            If ptr Is Nothing Then
                Return ""
            End If
            Dim re As Int32 = ptr(RemovalCode)
            If re = 0 Then
                Return RemovalCode.ToString("X8")
            End If
            Return ""
        End Function
        Public Shared Function TransferLicense(ByVal SiteCode As UInt32, ByRef NewActivationCode As String) As Int32
            ' A capacity of 200 matches the width of the ActivationCode field.
            Dim tempSb As New Text.StringBuilder(200)
            Dim ptr As Alt_TransferLicense = CType(GetAlternateInterfaceFunction(FunctionID.TransferLicense, GetType(Alt_TransferLicense)), Alt_TransferLicense)
            If ptr Is Nothing Then
                Return -1
            End If
            Dim re As Int32 = ptr(SiteCode, tempSb)
            ' On any non-zero result NewActivationCode keeps the caller's value.
            If re = 0 Then
                NewActivationCode = tempSb.ToString
            End If
            Return re
        End Function
        Public Shared Function ExtendLicense(ByVal ActivationCode As String) As Int32
            Dim ptr As Alt_ExtendLicense = CType(GetAlternateInterfaceFunction(FunctionID.ExtendLicense, GetType(Alt_ExtendLicense)), Alt_ExtendLicense)
            If ptr Is Nothing Then
                Return -1
            End If
            Return ptr(ActivationCode)
        End Function
        Public Shared Function CheckDemoLimitations(ByRef pis As PCG_INTERFACE_STRUCT) As Int32
            pis.PCGI_Size = CUInt(Marshal.SizeOf(pis))
            Dim ptr As Alt_CheckDemoLimitations = CType(GetAlternateInterfaceFunction(FunctionID.CheckDemoLimitations, GetType(Alt_CheckDemoLimitations)), Alt_CheckDemoLimitations)
            If ptr Is Nothing Then
                Return -1
            End If
            Return ptr(pis)
        End Function
        Public Shared Function CheckLimitedLicense(ByRef pis As PCG_INTERFACE_STRUCT) As Int32
            pis.PCGI_Size = CUInt(Marshal.SizeOf(pis))
            Dim ptr As Alt_CheckLimitedLicense = CType(GetAlternateInterfaceFunction(FunctionID.CheckLimitedLicense, GetType(Alt_CheckLimitedLicense)), Alt_CheckLimitedLicense)
            If ptr Is Nothing Then
                Return -1
            End If
            Return ptr(pis)
        End Function
        Public Shared Function FreeAppInstance() As Int32
            Dim ptr As Alt_FreeAppInstance = CType(GetAlternateInterfaceFunction(FunctionID.FreeAppInstance, GetType(Alt_FreeAppInstance)), Alt_FreeAppInstance)
            If ptr Is Nothing Then
                Return -1
            End If
            Return ptr()
        End Function
        Public Shared Function CountActiveInstances() As Int32
            Dim ptr As Alt_CountActiveInstances = CType(GetAlternateInterfaceFunction(FunctionID.CountActiveInstances, GetType(Alt_CountActiveInstances)), Alt_CountActiveInstances)
            If ptr Is Nothing Then
                Return -1
            End If
            Return ptr()
        End Function
        Public Shared Function CountActiveNetworkSeats() As Int32
            Dim ptr As Alt_CountActiveNetworkSeats = CType(GetAlternateInterfaceFunction(FunctionID.CountActiveNetworkSeats, GetType(Alt_CountActiveNetworkSeats)), Alt_CountActiveNetworkSeats)
            If ptr Is Nothing Then
                Return -1
            End If
            Return ptr()
        End Function
        Public Shared Function SetLicenseValidityPeriod(ByVal Period As Int32) As Int32
            Dim ptr As Alt_SetLicenseValidityPeriod = CType(GetAlternateInterfaceFunction(FunctionID.SetLicenseValidityPeriod, GetType(Alt_SetLicenseValidityPeriod)), Alt_SetLicenseValidityPeriod)
            If ptr Is Nothing Then
                Return -1
            End If
            Return ptr(Period)
        End Function
        Public Shared Function SetSerialNumber(ByVal SerialNumber As String) As Int32
            Dim ptr As Alt_SetSerialNumber = CType(GetAlternateInterfaceFunction(FunctionID.SetSerialNumber, GetType(Alt_SetSerialNumber)), Alt_SetSerialNumber)
            If ptr Is Nothing Then
                Return -1
            End If
            Return ptr(SerialNumber)
        End Function
        Public Shared Function InvalidateSerialNumber() As Int32
            Dim ptr As Alt_InvalidateSerialNumber = CType(GetAlternateInterfaceFunction(FunctionID.InvalidateSerialNumber, GetType(Alt_InvalidateSerialNumber)), Alt_InvalidateSerialNumber)
            If ptr Is Nothing Then
                Return -1
            End If
            Return ptr()
        End Function
        Public Shared Function LoadActivationFile(ByVal ActivationFile As String) As Int32
            Dim ptr As Alt_LoadActivationFile = CType(GetAlternateInterfaceFunction(FunctionID.LoadActivationFile, GetType(Alt_LoadActivationFile)), Alt_LoadActivationFile)
            If ptr Is Nothing Then
                Return -1
            End If
            Return ptr(ActivationFile)
        End Function
        Public Shared Function CheckForUsbDrive() As Int32
            Dim ptr As Alt_CheckForUsbDrive = CType(GetAlternateInterfaceFunction(FunctionID.CheckForUsbDrive, GetType(Alt_CheckForUsbDrive)), Alt_CheckForUsbDrive)
            If ptr Is Nothing Then
                Return -1
            End If
            Return ptr()
        End Function
        ''' <summary>
        ''' Maps ReturnCodes values to text. Code 21 and any unlisted value, including -1, leave the
        ''' result Nothing.
        ''' </summary>
        Public Shared Function ReturnMessage(ByRef MyReturnCode As Integer) As String
            Dim tempString As String
            Select Case MyReturnCode
                Case 0
                    tempString = "Ok"
                Case 1
                    tempString = "Wrong structure size"
                Case 2
                    tempString = "invalid activation code "
                Case 3
                    tempString = "application is already unlocked"
                Case 4
                    tempString = "application successfully unlocked"
                Case 5
                    tempString = "demo period successfully extended"
                Case 6
                    tempString = "demo period can't be extended for this application"
                Case 7
                    tempString = "unknown error"
                Case 8
                    tempString = "license can't be removed"
                Case 9
                    tempString = "application is still in locked state"
                Case 10
                    tempString = "license can't be transferred error"
                Case 11
                    tempString = "license can't be extended"
                Case 12
                    tempString = "limited license is disabled via activation code"
                Case 13
                    tempString = "license extension feature is disabled"
                Case 14
                    tempString = "extension period is not valid (0-9999)"
                Case 15
                    tempString = "evaluation period has expired"
                Case 16
                    tempString = "license has expired"
                Case 17
                    tempString = "demo mode disabled"
                Case 18
                    tempString = "license update is disabled"
                Case 19
                    tempString = "invalid license validity period"
                Case 20
                    tempString = "serial numbers feature is disabled"

                Case 22
                    tempString = "activation file feature is disabled"
                Case 23
                    tempString = "unable to find, load or process activation file"
                Case 24
                    tempString = "wrong protection method"
                Case 25
                    tempString = "USB protection: USB drive is not attached to computer"
            End Select
            Return tempString
        End Function


    End Class

End Module
End Namespace
