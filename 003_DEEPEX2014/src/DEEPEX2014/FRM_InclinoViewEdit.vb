' Lets the user edit a list of InclinoViewer entries in a grid and writes the edits back into the
' same list object. The constructor first fills the inclinometer combo column and the parallel ID
' list L1. It then loads the grid from the passed list and blocks in ShowDialog. Only when OK has
' set GetVals does GetFRM rebuild the list, so Cancel leaves it untouched.
Namespace DEEPEX2014
Public Class FRM_InclinoViewEdit

    ''' <summary>
    ''' Inclinometer IDs kept index-aligned with COL_INCL items: entry 0 is the placeholder for "Not
    ''' selected", and entry k is the ID of the inclinometer shown as "k: name".
    ''' </summary>
    Private L1 As New List(Of String)
    Public GetVals As Boolean


    ''' <summary>
    ''' o is handed on as a List(Of InclinoViewer) through late binding, and after OK that same
    ''' object is cleared and refilled in place.
    ''' </summary>
    Public Sub New(ByRef o As Object)
        ' This call is required by the designer.
        InitializeComponent()

        UpdateInclList(MySite) 'Get list of available inclinometers

        UpdateFRM(o, MySite, DGV)

        Me.ShowDialog()

        If Me.GetVals Then
            Me.GetFRM(o, DGV)
        End If

    End Sub

    Private Sub UpdateInclList(ByRef s As Saite)
        ' The placeholder goes first in both lists so that a combo index and an L1 index always
        ' refer to the same inclinometer.
        COL_INCL.Items.Add("Not selected")
        L1.Add("NotSelected")
        Dim nInclinometers As Integer = 0
        For Each Inclino As MOD_InclinoViewer.Inclino In s.Inclinometers
            L1.Add(Inclino.MyID)
            nInclinometers = nInclinometers + 1
            COL_INCL.Items.Add(nInclinometers & ": " & Inclino.Name)
        Next
    End Sub

    Private Sub UpdateFRM(ByRef o As List(Of InclinoViewer), ByRef s As Saite, ByRef D As DataGridView)

        Dim indx As Integer = 0
        D.Rows.Clear()
        Dim inclIndx As Integer = -1

        For Each L As InclinoViewer In o
            Dim i As Inclino = s.GetInclinometerFromID(L.INCL_ID, indx)
            ' Viewers whose lookup leaves indx negative get no row, so they vanish from the list
            ' if the user then presses OK. indx + 1 skips the placeholder, so indx 0 shows "1:
            ' name". inclIndx starts at -1 so that the first added row is 0.
            If indx >= 0 Then
                D.Rows.Add()
                inclIndx = inclIndx + 1
                D.Item(0, inclIndx).Value = COL_INCL.Items.Item(indx + 1)
                D.Item(1, inclIndx).Value = L.X
                D.Item(2, inclIndx).Value = L.DY
                D.Item(3, inclIndx).Value = L.OptionReverseScale

            End If
        Next

    End Sub

    Private Sub GetFRM(ByRef L As List(Of InclinoViewer), ByRef D As DataGridView)
        ' Rebuilds the list from scratch. Rows left empty or on "Not selected" never match,
        ' because the search starts at item 1, so they are dropped.
        L.Clear()
        Dim n As Integer = -1

        For r As Integer = 0 To D.Rows.Count - 1
            If D.Rows.Item(r).IsNewRow = False Then

                For comboIndx As Integer = 1 To COL_INCL.Items.Count - 1
                    If D.Item(0, r).Value IsNot Nothing AndAlso D.Item(0, r).Value.ToString = COL_INCL.Items.Item(comboIndx).ToString Then
                        Dim iL As New InclinoViewer
                        ' The same index into L1 turns the displayed text back into the
                        ' inclinometer ID.
                        iL.INCL_ID = L1.Item(comboIndx)
                        iL.X = D.Item(1, r).Value
                        iL.DY = D.Item(2, r).Value
                        iL.OptionReverseScale = D.Item(3, r).Value
                        L.Add(iL)
                        Exit For
                    End If
                Next

            End If

        Next


    End Sub

    Private Sub BTN_Ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Ok.Click
        Me.GetVals = True
        ' Hiding ends the ShowDialog call in the constructor, and GetVals tells it to read the
        ' grid back.
        Me.Hide()
    End Sub

    Private Sub BTN_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Cancel.Click
        Me.Hide()
    End Sub

End Class
End Namespace
