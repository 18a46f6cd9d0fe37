' Shows a scrolling progress log and a progress bar for a neural network analysis run. Lines are
' appended with 4, 6 or 8 leading spaces for title, fetch step and stage. A step is marked
' finished by replacing its exact pending text with the same text plus " Done", so each Check call
' only works after its matching Add call. New does nothing, so initialize must run before any
' other member touches the controls.
#Region "Imports"

Imports Newtonsoft.Json
Imports DEEPEX2014
#End Region

Namespace DEEPEX2014
Public Class FRM_AI_Loading_Screen
#Region "Parameters"

    ''' <summary>
    ''' Number of equal increments the bar is split into, and it must be set before PerformTask. If
    ''' it is 0, 100 / 0 gives infinity, which the clamp turns into a jump straight to 100.
    ''' </summary>
    Public NumTasks As Integer = 0
    Public currentVal As Double = 0

#End Region

#Region "Methods"

    Public Sub initialize()
        InitializeComponent()
        Me.CenterToScreen()
    End Sub

    Public Sub AddFirst(ByRef WallNumber As Integer)
        Dim str As String = "Performing neural network analysis for Wall_" & WallNumber & "..."
        AddTitle(str)
        str = "Fetching Measurements Data..."
        AddStringStage(str)
        str = "Fetching Analysis Data..."
        AddStringStage(str)
        Me.Refresh()
    End Sub

    Public Sub New()
    End Sub

    Public Sub CheckMeasurements()
        Me.TXT_LodingDIalog.Text = TXT_LodingDIalog.Text.Replace("Fetching Measurements Data...", "Fetching Measurements Data... Done")
    End Sub
    Public Sub CheckAnalysis()
        Me.TXT_LodingDIalog.Text = TXT_LodingDIalog.Text.Replace("Fetching Analysis Data...", "Fetching Analysis Data... Done")
    End Sub

    Public Sub AddStg(ByRef stage As Integer)
        Dim str As String = "Performing analysis for stage " & stage & "..."
        AddText(str)
    End Sub
    Public Sub ChckStg(ByRef stage As Integer)
        ' Replace changes every occurrence of the pending text. Stage 1 does not match stage 10,
        ' because the character after "1" must be a dot.
        Me.TXT_LodingDIalog.Text = TXT_LodingDIalog.Text.Replace("Performing analysis for stage " & stage & "...", "Performing analysis for stage " & stage & "... Done")
    End Sub

    Public Sub AddTitle(ByRef In_string As String)
        TXT_LodingDIalog.Text += vbCrLf + Space(4) + In_string
        ScrollToBottomOfMessages()
    End Sub
    Public Sub AddStringStage(ByRef In_string As String)
        TXT_LodingDIalog.Text += vbCrLf + Space(6) + In_string
        ScrollToBottomOfMessages()
        Me.Refresh()
    End Sub

    Public Sub AddText(ByRef In_string As String)
        TXT_LodingDIalog.Text += vbCrLf + Space(8) + In_string
        ScrollToBottomOfMessages()
        Me.Refresh()
    End Sub

    Public Sub PerformTask()
        ' With NumTasks = 3 each call adds 33.33, so after rounding the bar shows 33, 67 and then
        ' 100. The clamp keeps accumulated rounding or extra calls from passing 100.
        currentVal += 100 / NumTasks
        If currentVal > 100 Then
            currentVal = 100
        End If
        Me.PBar_AI.Value = Convert.ToInt32(currentVal)
        Me.Refresh()
    End Sub

    Private Sub ScrollToBottomOfMessages()
        ' Scroll to the bottom of the messages TextBox
        TXT_LodingDIalog.SelectionStart = TXT_LodingDIalog.Text.Length
        TXT_LodingDIalog.ScrollToCaret()
    End Sub

#End Region

End Class
End Namespace
