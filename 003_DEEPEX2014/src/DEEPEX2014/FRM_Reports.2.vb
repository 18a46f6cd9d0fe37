' Keeps shared report defaults (template, its setup flag, logo file name, logo folder) for all
' instances of the form, and disposes the designer components.
Namespace DEEPEX2014
Partial Public Class FRM_Reports
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Public Shared defaultTemplate As New ReportTemplate
    Public Shared defaultTemplateInitialized As Boolean = False
    Public Shared defaultLogoFile As String = "logoDefault.jpg"
    ''' <summary>
    ''' When the startup path ends with "bin", its last four characters are dropped, so "C:\App\bin"
    ''' becomes "C:\App\TXTdata\"; otherwise "\TXTdata\" is appended directly.
    ''' </summary>
    Public Shared reportLogoDirectory As String = IIf(Application.StartupPath.EndsWith("bin"),
                                  Application.StartupPath.Substring(0, Application.StartupPath.Length - 4),
                                  Application.StartupPath) & "\TXTdata\"

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Running this in Finally means the base form is still disposed if disposing the
            ' components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
End Namespace
