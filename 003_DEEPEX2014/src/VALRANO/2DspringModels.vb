Namespace DEEPEX2014
Public Class NLtunnelOptions
    Public uniformStress As Boolean = True
    Public allowStressRelaxation As Boolean = False
    'factor between 0 and 1 by which stiffness of tangential springs differs from the nrmal one
    Public TangentSpringFactor As Double = 0.333
    Public TensionStrengthPercentage As Double = 0.1
End Class

Class SystematicTunnel2Dspring
    Public tunnel As GenericTunnel
    Public DSref As MOD_DesignSectionClass.DesignSection
    Sub New(ByRef tunnel As GenericTunnel, ByRef DS As MOD_DesignSectionClass.DesignSection)
        Me.tunnel = tunnel
        Me.DSref = DS
    End Sub


    Public Sub RunAnalysis(ByVal nsection As Integer, ByVal analysisUrl As String, ByVal ModelUrl As String, ByVal PostProcessingUrl As String, ByRef FEMengineDIR As String, ByRef algorithm As Integer, ByRef combinealgos As Integer, ByRef onlyflow As Boolean, ByRef continueAnalysis As Boolean)
        Dim pinf As New ProcessStartInfo

        ' FEMengineDIR is joined to the file name directly, so it must end with a path separator.
        pinf.FileName = (FEMengineDIR & "FEMengine.exe").Replace("\"c, IO.Path.DirectorySeparatorChar) ' as systematicInteractor.RunAnalysis: under Mono a "\" in the path moves the engine's folder
        ' Both paths are quoted so spaces survive; algorithm and combinealgos follow unquoted as
        ' numbers.
        pinf.Arguments = """" & ModelUrl & """ """ & PostProcessingUrl & """ " & algorithm & " " & combinealgos

        pinf.WorkingDirectory = analysisUrl.TrimEnd("\"c)
        pinf.WindowStyle = ProcessWindowStyle.Normal
        Dim pr As Process = System.Diagnostics.Process.Start(pinf)
        ' This blocks the calling thread until the solver exits, and ExitCode can be read only
        ' after that.
        pr.WaitForExit()
        Dim sflag As Integer = pr.ExitCode << 24 >> 24 ' the engine's code, read back as the signed byte a process status is on Linux (its -1 arrives as 255)
        pr.Dispose()


        If sflag = -1 Then
            'untill now we continue..

        Else

        End If


    End Sub

End Class

Public Class TunnelSoilSpring
    Public Nodeid As Integer
    Public EleId As Integer
    Public K, s0, Stension, Scomp As Double
    Public DirX, DirY As Double

    Public Sub New(ByRef Nodeid As Integer, ByRef Eleid As Integer, ByRef K As Double, ByRef s0 As Double, ByRef Stension As Double, ByRef Scomp As Double, ByRef dirx As Double, ByRef diry As Double)
        Me.Nodeid = Nodeid
        Me.EleId = Eleid


        Me.K = K
        Me.s0 = s0
        Me.Stension = Stension
        Me.Scomp = Scomp

        Me.DirX = dirx
        Me.DirY = diry

    End Sub

    Public Sub record(ByRef outputfile)
        ' Writes one space-separated line per spring; EleId is not written, and the numbers take
        ' the current culture's decimal format.
        outputfile.WriteLine("soilNLspring " & Nodeid & " " & K & " " & s0 & " " & Stension & " " & Scomp & " " & DirX & " " & DirY)

    End Sub


End Class
End Namespace
