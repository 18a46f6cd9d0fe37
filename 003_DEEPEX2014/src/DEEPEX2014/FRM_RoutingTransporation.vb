' Shows a modal dialog for routing settings: API key, source type, transport type, calculation
' method and, in the second constructor, a limiting distance for source points. Each constructor
' opens the dialog itself and reads the controls back only when OK set GETVALS, so callers read
' the public fields once construction returns. Cancel leaves every field at its prior value.
Namespace DEEPEX2014
Friend Class FRM_RoutingTransporation
    Public API_KEY As String = ""
    Public ROUTING_TYPE As Integer = 2
    Public GETVALS As Boolean
    Public walkmode As Boolean = False
    Public sourcetype As Integer
    Public CalcMode As Integer

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Blocks until OK or Cancel hides the form.
        ShowDialog()

        'GET ROUTING TYPE
        If GETVALS Then
            API_KEY = TXTBOX_ApiKey.Text
            sourcetype = CBX_TYPE.SelectedIndex
            ROUTING_TYPE = CBX_TransportType.SelectedIndex
            ' Index 0 is walking; walkmode is only ever raised here, never cleared.
            If ROUTING_TYPE = 0 Then walkmode = True

            CalcMode = CBX_CalcMethod.SelectedIndex

        End If

    End Sub

    ''' <summary>
    ''' The ByRef parameters are only read; results come back through the public fields.
    ''' </summary>
    Public Sub New(ByRef APIkey As String, ByRef source_type As Integer, ByRef walk_mode As Boolean, ByRef MyCalcMode As Integer)

        ' This call is required by the designer.
        InitializeComponent()


        API_KEY = APIkey
        sourcetype = source_type
        walkmode = walk_mode
        CalcMode = MyCalcMode

        ' Setting the index raises CBX_CalcMethod_SelectedIndexChanged, so for example MyCalcMode
        ' 1 hides GroupBox2 before the dialog appears.
        CBX_CalcMethod.SelectedIndex = MyCalcMode

        LAB_L1.Text = MOD_3D_Project.Project3D.GeneralInfo.UnitL

        ' This must come before initiate, or the transport combo would show the default index 2.
        If walkmode Then ROUTING_TYPE = 0

        'LIMITING DISTANCE AND SPEED
        CHK_UseLimitingDist.Checked = MOD_3D_Project.Project3D.LimitDistanceForSourcePoints
        WriteTextBox(MOD_3D_Project.Project3D.LimitDistanceSourcePoints, TXT_LimitingDist, 0, True)

        ' Controls must be filled before ShowDialog. Setting CBX_TransportType here also fires its
        ' handler, which recomputes walkmode.
        initiate()
        ShowDialog()

        'GET ROUTING TYPE
        If GETVALS Then
            API_KEY = TXTBOX_ApiKey.Text
            sourcetype = CBX_TYPE.SelectedIndex
            ROUTING_TYPE = CBX_TransportType.SelectedIndex
            If ROUTING_TYPE = 0 Then walkmode = True

            Try
                ' The text is converted implicitly. If that throws, the stored distance is kept,
                ' but the checkbox state below is still saved.
                MOD_3D_Project.Project3D.LimitDistanceSourcePoints = TXT_LimitingDist.Text
            Catch ex As Exception
                MsgBox("The limiting distance is not a valid number; the previous value was kept.", MsgBoxStyle.Exclamation)
            End Try
            MOD_3D_Project.Project3D.LimitDistanceForSourcePoints = CHK_UseLimitingDist.Checked

            CalcMode = CBX_CalcMethod.SelectedIndex


        End If

    End Sub


    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click

        ' GETVALS is the only signal the constructors use to accept the edits.
        GETVALS = True
        Me.Hide()

    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

    Private Sub BTN_Calculate_Click(sender As Object, e As EventArgs)


    End Sub

    Sub getcentralpoint()

    End Sub

    Sub getroute()

    End Sub


    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs)

    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_TransportType.SelectedIndexChanged
        ' Keeps walkmode in step while the dialog is open.
        If CBX_TransportType.SelectedIndex = 0 Then walkmode = True Else walkmode = False
    End Sub

    Private Sub CBX_TYPE_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_TYPE.SelectedIndexChanged
        sourcetype = CBX_TYPE.SelectedIndex

    End Sub

    Sub initiate()
        TXTBOX_ApiKey.Text = API_KEY
        CBX_TYPE.SelectedIndex = sourcetype
        CBX_TransportType.SelectedIndex = ROUTING_TYPE

    End Sub
    ''' <summary>
    ''' Unlike the constructors, this does not update walkmode or CalcMode.
    ''' </summary>
    Sub save()
        API_KEY = TXTBOX_ApiKey.Text
        sourcetype = CBX_TYPE.SelectedIndex
        ROUTING_TYPE = CBX_TransportType.SelectedIndex

    End Sub

    Private Sub CBX_CalcMethod_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_CalcMethod.SelectedIndexChanged
        ' Indices other than 0 and 1 leave GroupBox2 as it is.
        Select Case Me.CBX_CalcMethod.SelectedIndex

            Case 0
                Me.GroupBox2.Visible = True

            Case 1
                Me.GroupBox2.Visible = False

        End Select


    End Sub

    Private Sub CHK_UseLimitingDist_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UseLimitingDist.CheckedChanged
        PAN_LIMIT_DIST.Visible = CHK_UseLimitingDist.Checked

    End Sub
End Class
End Namespace
