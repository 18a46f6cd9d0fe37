Imports System.Xml
Namespace DEEPEX2014
Public Class FRM_TrenchResults
    ''' <summary>
    ''' Construttore in cui avviene la ricerca dei tasti di localizzazione nell'xml corrente sulla base della mappa dei controlli associata ad ogni form
    ''' </summary>
    Public Sub New(ByRef xDoc As XmlDocument, ByRef node As XmlElement)

        'initialize grafic objects
        InitializeComponent()
        InitFormLocale()
        'call generic control/form localizator to find and set locale translation keys/labels into xml localizations nodes
        MOD_Localization.AddControlFormToXml(Me, xDoc, node)

    End Sub

    Public Sub New()

        'initialize grafic objects
        InitializeComponent()
        InitFormLocale()

        Try
            ' If SLcomb is Nothing this throws, and the empty Catch leaves the form open with an
            ' empty list.
            Dim UB As Integer = SLcomb.GetUpperBound(0)
            For i As Integer = 0 To UB
                CLB_Trench.Items.Add("Case: " & i & ", DS= " & SLcomb(i).DSindex & ", Stage: " & SLcomb(i).MyStage & ", Wall: " & SLcomb(i).Windex)
                ' Item i is checked by index, so the list must stay filled in SLcomb order for the
                ' ticks to match their cases.
                If SLcomb(i).SLcombIsCalculated Then CLB_Trench.SetItemChecked(i, True)
            Next
            UpdateSelectorGraphs(SLcomb)
        Catch ex As Exception
        End Try


    End Sub

    ''' <summary>
    ''' This sub handles localizator initialization of a generic form and all its grafic controls
    ''' </summary>
    Private Sub InitFormLocale()

        Try

            'prova ad inizializzare le localizzazioni sulla form e nelle sue mappe
            MOD_Localization.InitFormLocale(Me)

        Catch ex As Exception
        End Try
    End Sub

    Private Sub UpdateSelectorGraphs(ByRef S() As SlurryCombination)
        ' Clearing first makes each call a full redraw instead of adding duplicate curves.
        Me.CVP_Trench_FS.clearCurves()
        Me.CVP_Trench_THETA.clearCurves()
        Try
            For n As Integer = 0 To S.GetUpperBound(0)
                ' Only calculated cases that are ticked in the list are drawn.
                If S(n).SLcombIsCalculated AndAlso CLB_Trench.GetItemChecked(n) Then
                    Dim str = "FS3D_Case " & n
                    If CHK_Trench_Show3D.Checked Then
                        Dim GC As New correlationControl.GraphCurve(str, S(n).MyColor, S(n).FSpanel, S(n).EL)
                        GC.Width = 2
                        GC.ShowMarker = True
                        ' Symbol = n gives each case its own marker shape, while both graphs share
                        ' the case colour and label.
                        GC.Symbol = n
                        Me.CVP_Trench_FS.addCurve(GC)

                        GC = New correlationControl.GraphCurve(str, S(n).MyColor, S(n).ThetaPanel, S(n).EL)
                        GC.Width = 2
                        GC.ShowMarker = True
                        GC.Symbol = n
                        Me.CVP_Trench_THETA.addCurve(GC)
                    End If

                    str = "FS2D_Case " & n
                    If CHK_Trench_Show2D.Checked Then
                        ' 2D curves keep the default width and show no marker, so they read apart
                        ' from the 3D ones.
                        Dim GC As New correlationControl.GraphCurve(str, S(n).MyColor, S(n).FSsimpleWedge, S(n).EL)
                        Me.CVP_Trench_FS.addCurve(GC)

                        GC = New correlationControl.GraphCurve(str, S(n).MyColor, S(n).ThetaPanel2, S(n).EL)
                        Me.CVP_Trench_THETA.addCurve(GC)
                    End If

                End If
            Next

        Catch ex As Exception
        End Try


    End Sub

    Private Sub CLB_Trench_Click(sender As Object, e As EventArgs) Handles CLB_Trench.Click

        ' Without SLcomb, return early so the curves already shown are kept.
        If SLcomb Is Nothing Then Exit Sub

        UpdateSelectorGraphs(SLcomb)
    End Sub

    Private Sub CHK_Trench_Show3D_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_Trench_Show3D.CheckedChanged
        If SLcomb Is Nothing Then Exit Sub

        UpdateSelectorGraphs(SLcomb)
    End Sub

    Private Sub CHK_Trench_Show2D_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_Trench_Show2D.CheckedChanged
        If SLcomb Is Nothing Then Exit Sub

        UpdateSelectorGraphs(SLcomb)
    End Sub

    Public Sub Form_loading(sender As Object, e As EventArgs) Handles Me.Load
        VoiceOffForForm = True
    End Sub

    Public Sub Form_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then VoiceOffForForm = False
    End Sub

End Class
End Namespace
