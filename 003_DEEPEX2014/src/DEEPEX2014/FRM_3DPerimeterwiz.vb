' Provides a modal dialog for editing a 3D perimeter's points as X, Y and elevation rows in a
' grid. The editing constructors fill the grid from the perimeter's node references and then block
' in ShowDialog. After the form is hidden, they write the grid back only if GetVals was set, which
' only the OK button does. Writing back either rebuilds the perimeter from newly added nodes or,
' when row adding is disabled, moves the referenced nodes in place. All node lookups go through
' the shared Project3D node and variable-node lists.
Namespace DEEPEX2014
Public Class FRM_3DPerimeterWiz
    ''' <summary>
    ''' Only the OK handler sets this to True. The constructors read it after ShowDialog returns to
    ''' decide whether to apply the grid.
    ''' </summary>
    Public GetVals As Boolean
    Public Sub New(ByRef xDoc As System.Xml.XmlDocument, ByRef node As Xml.XmlElement)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()
        ' This constructor neither loads the grid nor shows the form. It only hands the form to
        ' AddControlFormToXml with the given document and element.
        AddControlFormToXml(Me, xDoc, node)
    End Sub

    Public Sub New(ByRef P3 As Object)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()
        UpdatePerGrid(P3, DGR, Project3D.GeneralInfo, Project3D.NODES, Project3D.NODES_VAR)
        ' Blocks until the OK or Cancel handler hides the form, so the check below sees the user's
        ' final choice.
        ShowDialog()
        If GetVals = True Then
            GetGridToPerimeter(P3, DGR, Project3D.GeneralInfo, Project3D.NODES, Project3D.NODES_VAR)
        End If

    End Sub

    Public Sub New(ByRef P3 As Object, ByVal DoNotEnablePointAdd As Boolean)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()
        UpdatePerGrid(P3, DGR, Project3D.GeneralInfo, Project3D.NODES, Project3D.NODES_VAR)
        ' Locking rows means the user can only change coordinates of existing points. The reuse
        ' checkbox is hidden because this mode creates no new nodes.
        If DoNotEnablePointAdd = True Then
            DGR.AllowUserToAddRows = False
            DGR.AllowUserToDeleteRows = False

        End If
        CHK_ReUseNodes.Visible = Not (DoNotEnablePointAdd)
        ShowDialog()
        If GetVals = True Then
            If DoNotEnablePointAdd = True Then
                GetGridToPerimeterNodes(P3, DGR, Project3D.GeneralInfo, Project3D.NODES, Project3D.NODES_VAR)
            Else
                GetGridToPerimeter(P3, DGR, Project3D.GeneralInfo, Project3D.NODES, Project3D.NODES_VAR)
            End If
        End If

    End Sub

    Private Sub InitFormLocale()
        ' Localization errors are swallowed so the form still opens with its designer text.
        Try
            MOD_Localization.InitFormLocale(Me)
        Catch ex As Exception

        End Try
    End Sub


    Private Sub UpdatePerGrid(ByRef P3 As Perimeter3D, ByRef D As DataGridView, ByRef MyI As ProjectInformation, ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR))
        ' An empty perimeter leaves the grid unpopulated and its editing flags unset.
        If P3.PTS.Count = 0 Then Exit Sub

        Dim I As Integer
        Dim R As Integer
        Dim C As Integer
        Dim vSt(,) As String

        R = P3.PTS.Count - 1
        ReDim vSt(3, R + 1)

        vSt(1, 0) = "X (" & MyI.UnitL & ")"
        vSt(2, 0) = "Y (" & MyI.UnitL & ")"
        vSt(3, 0) = "Elev. (" & MyI.UnitL & ")"
        For I = 0 To R
            C = I + 1
            ' Variable nodes keep elevations in an array, and only Z(0) is shown.
            If P3.IsVAR(I) Then
                vSt(0, C) = "NV: " & NV(P3.N1(I)).Name
                vSt(1, C) = NV(P3.N1(I)).X
                vSt(2, C) = NV(P3.N1(I)).Y
                vSt(3, C) = NV(P3.N1(I)).Z(0)
            Else
                vSt(0, C) = "ND: " & NN(P3.N1(I)).Name
                vSt(1, C) = NN(P3.N1(I)).X
                vSt(2, C) = NN(P3.N1(I)).Y
                vSt(3, C) = NN(P3.N1(I)).Z
            End If

        Next

        GenerateGridFromString(D, vSt, True, False)
        D.AllowUserToAddRows = True
        For I = 0 To D.Columns.Count - 1
            D.Columns(I).ReadOnly = False
        Next
        D.AllowUserToDeleteRows = True
        D.RowHeadersWidth = 100
        D.Enabled = True
        D.EditMode = DataGridViewEditMode.EditOnKeystroke
        D.ReadOnly = False


    End Sub

    Private Sub GetGridToPerimeter(ByRef P3 As Perimeter3D, ByRef D As DataGridView, ByRef MyI As ProjectInformation, ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR))
        Dim I As Integer
        Dim R As Integer
        Dim C As Integer
        Dim vN() As NODE


        ' The count includes the placeholder row for new entries, which the IsNewRow test skips.
        R = D.Rows.Count - 1

        C = -1
        For I = 0 To R
            If Not D.Rows(I).IsNewRow Then
                Try
                    C += 1
                    ReDim Preserve vN(C)
                    vN(C) = New NODE(True)

                    vN(C).Name = "N" & C
                    vN(C).X = D(0, I).Value
                    vN(C).Y = D(1, I).Value
                    vN(C).Z = D(2, I).Value
                Catch EX As Exception
                    C -= 1
                End Try
            End If
        Next

        ' If no row was readable, the perimeter and node list stay unchanged.
        If C < 0 Then Exit Sub


        ' Reuse discards the whole node list and rebuilds it as nodes N0..NC, one per grid row,
        ' with each perimeter point referring to its own index.
        If CHK_ReUseNodes.Checked = True Then
            R = C
            NN.Clear()
            P3.PTS.Clear()
            For C = 0 To R
                NN.Add(New NODE(True))
                NN(C).Name = vN(C).Name
                NN(C).TAG = vN(C).TAG
                NN(C).X = vN(C).X
                NN(C).Y = vN(C).Y
                NN(C).Z = vN(C).Z

                Dim PPTS1 As New PerimeterPointInfo
                PPTS1.N1 = C
                PPTS1.IsVAR = False
                PPTS1.NodeTAG = NN(C).TAG
                P3.PTS.Add(PPTS1)
            Next
        Else
            ' Otherwise new nodes are appended after the existing ones and named by their list
            ' index. For example, 5 existing nodes (OC=4, NC=5) and 3 grid rows give nodes N5 to
            ' N7, referenced by points 5 to 7.
            Dim OC As Integer = -1
            If NN IsNot Nothing Then
                OC = NN.Count - 1
            End If


            Dim NNN As Integer
            Dim NC As Integer

            NC = OC + 1
            R = C

            P3.PTS.Clear()
            For I = 0 To R

                NNN = I + NC
                NN.Add(New NODE(True))

                NN(NNN).Name = "N" & NNN
                NN(NNN).X = vN(I).X
                NN(NNN).Y = vN(I).Y
                NN(NNN).Z = vN(I).Z

                Dim PPTS1 As New PerimeterPointInfo
                PPTS1.N1 = NNN
                PPTS1.IsVAR = False
                PPTS1.NodeTAG = NN(NNN).TAG
                P3.PTS.Add(PPTS1)

            Next
        End If

    End Sub

    Private Sub GetGridToPerimeterNodes(ByRef P3 As Perimeter3D, ByRef D As DataGridView, ByRef MyI As ProjectInformation, ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR))
        Dim I As Integer
        Dim R As Integer
        Dim C As Integer
        Dim vN() As NODE


        R = D.Rows.Count - 1

        C = -1
        For I = 0 To R
            If Not D.Rows(I).IsNewRow Then
                Try
                    C += 1
                    ReDim Preserve vN(C)
                    vN(C) = New NODE(False)

                    vN(C).Name = "N" & C
                    vN(C).X = D(0, I).Value
                    vN(C).Y = D(1, I).Value
                    vN(C).Z = D(2, I).Value
                    ' Writes straight into the shared node lists. For variable nodes, only Z(0) is
                    ' updated.
                    If P3.IsVAR(I) Then
                        NV(P3.N1(C)).X = vN(C).X
                        NV(P3.N1(C)).Y = vN(C).Y
                        NV(P3.N1(C)).Z(0) = vN(C).Z
                    Else
                        NN(P3.N1(C)).X = vN(C).X
                        NN(P3.N1(C)).Y = vN(C).Y
                        NN(P3.N1(C)).Z = vN(C).Z
                    End If


                Catch EX As Exception

                End Try
            End If
        Next

    End Sub
    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        GetVals = True
        ' Hide rather than Close ends ShowDialog but keeps DGR alive for the constructor to read.
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        ' GetVals stays False, so the constructor applies nothing.
        Me.Hide()
    End Sub

    Public Sub Form_loading(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        'This handles the loading event and is used to disable voice inputs.
        VoiceOffForForm = True
    End Sub

    Public Sub Form_VisibleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        'This handles the visible change event.
        If Not Me.Visible Then VoiceOffForForm = False

    End Sub

End Class
End Namespace
