' Dialog that stores a command string and two indices from its constructor and passes them to the
' embedded CtrL_3DWallItem control's Initialize when the form loads. OK sets GetVals True before
' hiding, while Cancel only hides, so the caller checks GetVals afterwards.
Namespace DEEPEX2014
Public Class FRM_3DWallItemNew
    Public GetVals As Boolean
    Dim commandLine As String
    Dim ref_MyWPindx As Integer
    Dim ref_MySegIndx As Integer
    ''' <summary>
    ''' The ByRef values are copied into fields, so nothing here writes back to the caller's
    ''' variables.
    ''' </summary>
    Public Sub New(ByRef S As String, ByRef MyWPindx As Integer, ByRef MySegIndx As Integer)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        commandLine = S
        ref_MyWPindx = MyWPindx
        ref_MySegIndx = MySegIndx

    End Sub

    Private Sub BTNok_Click(sender As Object, e As EventArgs) Handles BTNok.Click
        GetVals = True
        Me.Hide()
    End Sub

    Private Sub BTNcancel_Click(sender As Object, e As EventArgs) Handles BTNcancel.Click
        Me.Hide()
    End Sub

    Private Sub FRM_3DWallItemNew_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CtrL_3DWallItem.Initialize(commandLine, ref_MyWPindx, ref_MySegIndx)
    End Sub
End Class
End Namespace
