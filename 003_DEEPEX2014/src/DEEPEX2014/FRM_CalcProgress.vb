' Shows a progress window for a long calculation, driven by shared counters that other code sets,
' plus a shared flag the OK button raises to ask for the calculation to stop. UpdateFrm turns the
' counters into a label and a bar percentage, and skips the redraw when the count has not changed
' since the last draw. It writes to the controls through a helper that moves the call to the UI
' thread when needed, so it can be called from a worker thread. Each invalidation of the form
' calls UpdateFrm again.
Imports DeepEx2014
Namespace DEEPEX2014
Public Class FRM_CalcProgress

    Public Shared InitialItems As Integer
    Public Shared PreviousItems As Integer
    Public Shared CurrentItems As Integer
    Public Shared AbandonCalc As Boolean
    Public Shared CalcCompleted As Boolean
    Public IncreasingNumber As Boolean = True

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        FRM_CalcProgress.CalcCompleted = False
        ' Starting at -1 makes the first UpdateFrm call differ from any non-negative count, so the
        ' window is drawn once before it is shown.
        FRM_CalcProgress.PreviousItems = -1
        UpdateFrm()
        Me.Show()
        wait(0.5)
    End Sub
    Private Sub FRM_CalcProgress_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    End Sub

    Public Sub UpdateFrm()
        If FRM_CalcProgress.CurrentItems = FRM_CalcProgress.PreviousItems Then Exit Sub 'NESSUNA VARIAZIONE NEL PROGRESSO DI CALCOLO

        ' PreviousItems is stored before the InitialItems check, so a change seen while
        ' InitialItems is zero or less is used up without any redraw.
        FRM_CalcProgress.PreviousItems = FRM_CalcProgress.CurrentItems
        Dim p As Double
        If FRM_CalcProgress.InitialItems <= 0 Then Exit Sub
        If IncreasingNumber Then
            ' Rising mode shows the share completed, for example 30 of 120 gives 25%, capped at
            ' 100.
            p = Math.Min(CurrentItems / InitialItems * 100, 100)
            SetControlPropertyThreadSafe(Label1, "Text", "Items calculated: " & CurrentItems & " of " & InitialItems)
        Else
            ' Falling mode treats CurrentItems as the work left, for example 50 of 200 gives 100 -
            ' 25 = 75%.
            p = Math.Min(100 - (100 * CurrentItems) / InitialItems, 100)
            SetControlPropertyThreadSafe(Label1, "Text", "Items to calculate: " & CurrentItems & " of " & InitialItems)
        End If
        SetControlPropertyThreadSafe(ProgressBar1, "Value", CInt(p))
    End Sub
    Private Sub FRM_Paing(sender As Object, e As PaintEventArgs) Handles Me.Paint
    End Sub
    Private Sub FRM_Invalidated(sender As Object, e As EventArgs) Handles Me.Invalidated
        UpdateFrm()
        Me.Update()
    End Sub

    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        AbandonCalc = True
    End Sub

    Public Shared Sub SetControlPropertyThreadSafe(ByVal control As Control, ByVal propertyName As String, ByVal propertyValue As Object)
        If control.InvokeRequired Then
            ' Calls the same method again on the control's UI thread with the same three
            ' arguments, then takes the Else branch there.
            control.Invoke(New SetControlPropertyThreadSafeDelegate(AddressOf SetControlPropertyThreadSafe), New Object() {control, propertyName, propertyValue})
        Else
            ' Sets the property by name through reflection, so propertyName must match a public
            ' settable property and the value must fit its type.
            control.[GetType]().InvokeMember(propertyName, System.Reflection.BindingFlags.SetProperty, Nothing, control, New Object() {propertyValue})
        End If
    End Sub

    Private Delegate Sub SetControlPropertyThreadSafeDelegate(ByVal control As Control, ByVal propertyName As String, ByVal propertyValue As Object)

End Class
End Namespace
