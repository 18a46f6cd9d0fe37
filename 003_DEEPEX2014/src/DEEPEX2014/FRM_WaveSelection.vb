Namespace DEEPEX2014
Public Class FRM_WaveSelection
    Dim v As New List(Of WaveRecommendations)
    Public GetVals As Boolean

    Dim convL As Double = 1
    Dim iRR As Integer = 2

    Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)

        ' This call is required by the designer.
        InitializeComponent()
        InitFormLocale(Me)
        AddControlFormToXml(Me, xDoc, node)

        'Add any initialization after the InitializeComponent() call.

    End Sub

    Sub New(ByRef o As Object)

        ' This call is required by the designer.
        InitializeComponent()
        InitFormLocale(Me)

        'Add any initialization after the InitializeComponent() call.
        '(list of rec heights NSCP/CEM/OCIMF)
        v = WaveRecommendations.SetDefaultCEM

        'Set Form using Wave Analysis Settings Object
        If Project3D.GeneralInfo.UnitSystem = 1 Then
            ' Converts metres to feet, about 3.2808, so 2 m shows as 6.56.
            convL = 1 / 0.3048
        End If

        '(Set DGV Values using CEM: setting iniziali)
        UpdateDGV(v, DGV)
        'Set current wave analysis parameters
        Dim wset As WaveAnalysisSettings = CType(o, WaveAnalysisSettings)
        UpdateForm(wset)
        o = wset

        ' This blocks until OK or Cancel hides the form. Only then are the edited values read
        ' back.
        Me.ShowDialog()

        If GetVals = True Then
            'Get Form values and set Wave Analysis Settings Object
            Dim wout As WaveAnalysisSettings = CType(o, WaveAnalysisSettings)
            GetForm(wout)
            o = wout
        End If


    End Sub

    Private Sub DGV_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV.CellContentClick
        '(capture event from DGV click)
        Dim iR As Integer = e.RowIndex
        Dim iC As Integer = e.ColumnIndex
        Dim hc, tc As Double

        ' Column 7 is the Select button column. The row bounds skip the header row (-1) and any
        ' grid row that has no matching list entry.
        If iC = 7 AndAlso iR >= 0 AndAlso iR < v.Count Then
            hc = DGV.Item(5, iR).Value  'suggested value
            tc = DGV.Item(6, iR).Value  'suggested value

            '(using Hmax and hc compute H1_10 typical value for condition
            'H1/10 = 0.95(Hmax-Hc) + Hc
            Dim h1 As Double
            ' Hmax from the list is in metres and hc has not been converted yet, so H1_10 is
            ' computed in metres. For example, Hmax 4 and hc 2 give 0.95 × 2 + 2 = 3.9.
            h1 = Math.Round(0.95 * (v(iR).Hmax - hc) + hc, iRR)

            '(unit conversion factor)
            If Project3D.GeneralInfo.UnitSystem = 1 Then
                hc *= convL
                hc = Math.Round(hc, iRR)

                h1 *= convL
                h1 = Math.Round(h1, iRR)
            End If

            '(assign values to form)
            TXT_Hs.Text = hc
            TXT_H.Text = hc
            TXT_Tp.Text = tc

            TXT_H1_10.Text = h1
            TXT_H1_3.Text = hc

            ' Periods are in seconds and are never unit-converted. Tmin 6 and Tmax 9 give 7.5.
            TXT_Tavg.Text = Math.Round(0.5 * (v(iR).Tmin + v(iR).Tmax), 1)
            TXT_T1_3.Text = tc
            TXT_Tloc.Text = tc

        End If
    End Sub


    Private Sub GetForm(ByRef o As WaveAnalysisSettings)
        'Get Form values and set Wave Analysis Settings Object
        With o
            .Hs = TXT_Hs.Text
            .H = TXT_H.Text
            .Tp = TXT_Tp.Text

            .H1_10 = TXT_H1_10.Text
            .H1_3 = TXT_H1_3.Text
            ' Hmo always takes the same value as H1_3.
            .Hmo = .H1_3

            .Tavg = TXT_Tavg.Text
            .T1_3 = TXT_T1_3.Text
            .Tloc = TXT_Tloc.Text
        End With
    End Sub
    Private Sub UpdateForm(ByRef o As WaveAnalysisSettings)
        'Set Form using Wave Analysis Settings Object
        LAB_L2.Text = Project3D.GeneralInfo.UnitL
        LAB_L3.Text = Project3D.GeneralInfo.UnitL
        LAB_L4.Text = Project3D.GeneralInfo.UnitL
        LAB_L5.Text = Project3D.GeneralInfo.UnitL

        TXT_Hs.Text = o.Hs
        TXT_H.Text = o.H
        TXT_Tp.Text = o.Tp

        TXT_H1_10.Text = o.H1_10
        TXT_H1_3.Text = o.H1_3

        TXT_Tavg.Text = o.Tavg
        TXT_T1_3.Text = o.T1_3
        TXT_Tloc.Text = o.Tloc

    End Sub
    Private Sub UpdateDGV(ByRef l As List(Of WaveRecommendations), ByRef D As DataGridView)
        '(set data grid view using list object)
        Dim iR As Integer = -1
        For Each riga As WaveRecommendations In l
            'create new row and set values from WaveRec objects
            D.Rows.Add()
            ' Row indices stay in step with the list only while the grid starts empty.
            iR += 1

            D.Item(0, iR).Value = riga.Description
            D.Item(1, iR).Value = riga.Hmin
            D.Item(2, iR).Value = riga.Hmax
            D.Item(3, iR).Value = riga.Tmin
            D.Item(4, iR).Value = riga.Tmax
            D.Item(5, iR).Value = riga.Hrec
            D.Item(6, iR).Value = riga.Trec
            D.Item(7, iR).Value = "Select"


        Next
    End Sub

    Private Sub BTNOk_Click(sender As System.Object, e As System.EventArgs) Handles BTNOk.Click
        ' Only OK sets this flag, so Cancel leaves the settings object untouched.
        GetVals = True
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(sender As System.Object, e As System.EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub
End Class
End Namespace
