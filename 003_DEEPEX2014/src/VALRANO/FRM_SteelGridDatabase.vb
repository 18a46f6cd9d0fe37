' Presents the .txt files of the TXTdata\GeotextileData folder as a list, shows the rows of the
' chosen file in a grid, and on OK copies the selected row into public fields. The parameterless
' constructor fills the list, labels the unit columns, selects the first entry so its file loads,
' and then blocks in ShowDialog until the form is hidden. After that, PassValues tells whether a
' row was accepted, and PassToGeotextile writes the fields into a SteelStrip. The XML constructor
' only initialises the form and registers it with the given document, without loading or showing
' anything.
Imports DEEPEX2014.ModMain

Namespace DEEPEX2014
Public Class FRM_SteelGridDatabase

    Public b As Double
    Public St As Double
    Public MyName As String
    Public N_of_bars As Integer
    Public Anet As Double
    Public R_D As Double
    Public R_Name As String
    ''' <summary>
    ''' Set to True only by BTNOk_Click when a row is accepted; Cancel leaves it as it was.
    ''' </summary>
    Public PassValues As Boolean
    ''' <summary>
    ''' Filled in the same loop that adds the list items, so a list index is also an index into this
    ''' array; LST_SelectedIndexChanged relies on that.
    ''' </summary>
    Private myfiles() As IO.FileInfo

    Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Call InitFormLocale()
        Call AddControlFormToXml(Me, xDoc, node)
    End Sub

    Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Call InitFormLocale()

        Call UpdateManList()
        Call UpdateUnits()
        ' Setting the index raises SelectedIndexChanged, which loads the first file into the grid
        ' before the dialog appears.
        LST.SelectedIndex = 0
        Me.ShowDialog()
    End Sub

    Private Sub UpdateManList()
        Dim Myfolder As String
        Dim DaleggereDir As IO.DirectoryInfo
        Dim k As Integer
        Dim Name As String

        Myfolder = ParentDirectory & "\TXTdata\GeotextileData\"
        DaleggereDir = New IO.DirectoryInfo(Myfolder)
        myfiles = DaleggereDir.GetFiles("*.txt")
        For k = 0 To myfiles.Length - 1
            Name = myfiles(k).Name
            ' Drops the four-character ".txt" extension, so "Grid.txt" is shown as "Grid".
            Name = Name.Substring(0, Name.Length - 4)
            LST.Items.Add(Name)
        Next
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        ' Hiding rather than closing ends ShowDialog but keeps the fields readable by the caller.
        Me.Hide()
    End Sub

    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        Dim Indx As Integer

        If DGV.CurrentRow Is Nothing Then Exit Sub
        Indx = DGV.CurrentRow.Index
        If Indx >= 0 Then
            PassValues = True
            MyName = DGV.Item(0, Indx).Value
            b = DGV.Item(1, Indx).Value
            St = DGV.Item(2, Indx).Value
            N_of_bars = DGV.Item(3, Indx).Value
            R_D = DGV.Item(4, Indx).Value
            If Project3D.GeneralInfo.UnitSystem >= 2 Then
                Dim unit As UnitConversion
                unit = DetermineUnitConvertor(UnitConvert(1), UnitConvert(Project3D.GeneralInfo.UnitSystem - 1))
                b *= unit.Dx
                ' St and R_D take an extra factor of 0.1 compared with b; with Dx = 10, a row of b
                ' = 5, St = 20 and D = 8 becomes b = 50, St = 20 and R_D = 8.
                St *= 0.1 * unit.Dx
                R_D *= 0.1 * unit.Dx
                b = System.Math.Round(b, 3)
                St = System.Math.Round(St, 3)
            End If
            ' R_D is not rounded here, so the name carries its full digits, for example "R 8".
            R_Name = "R " & R_D
            ' Net area of all bars, n·π·D²/4; 4 bars of D = 12 give 4·π·144/4 ≈ 452.39.
            Anet = N_of_bars * Math.PI * (R_D ^ 2) / 4
            Me.Hide()
        End If
    End Sub

    Private Sub LST_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LST.SelectedIndexChanged
        Dim Indx As Integer
        Dim FileName As String

        Try
            Indx = LST.SelectedIndex
            If Indx >= 0 Then
                FileName = myfiles(Indx).FullName
                Call PopulateFromDatabase(FileName)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Sub UpdateUnits()

        If Project3D.GeneralInfo.UnitSystem >= 2 Then
            ' Each call appends a suffix to the header text, so this is meant to run once, from
            ' the constructor.
            DGV.Columns(1).HeaderText = DGV.Columns(1).HeaderText & " (cm)"
            DGV.Columns(2).HeaderText = DGV.Columns(2).HeaderText & " (mm)"
            DGV.Columns(4).HeaderText = DGV.Columns(4).HeaderText & " (mm)"
        Else
            DGV.Columns(1).HeaderText = DGV.Columns(1).HeaderText & " (in)"
            DGV.Columns(2).HeaderText = DGV.Columns(2).HeaderText & " (in)"
            DGV.Columns(4).HeaderText = DGV.Columns(4).HeaderText & " (in)"
        End If

    End Sub

    Sub PopulateFromDatabase(ByRef S1 As String)

        Dim FF As Integer = 99
        Dim InputST As String = ""
        Dim StrValue As String = ""
        Dim KK As Integer
        Dim dL As Double
        Dim dW As Double
        Dim DiameterM As Double
        Dim L As Double
        Dim S As Double
        Dim UvalueDouble As Double
        Dim RowValues() As String
        Dim unit As UnitConversion

        Try
            ' Frees file number 99 in case an earlier load left it open.
            FileClose(FF)
            FileOpen(FF, S1, OpenMode.Input)

            Call ReadFileLineAndResetN(InputST, FF, KK)

            ' The first four lines each hold a label and a value split by a tab; only the result
            ' of the second call, read up to the carriage return, is kept.
            StrValue = ModMain.GetTextToCharNew(InputST, KK, vbTab)
            StrValue = GetTextToCharNew(InputST, KK, vbCr)

            TXT_MAN.Text = StrValue

            Call ReadFileLineAndResetN(InputST, FF, KK)

            StrValue = ModMain.GetTextToCharNew(InputST, KK, vbTab)
            StrValue = GetTextToCharNew(InputST, KK, vbCr)

            TXT_WEB.Text = StrValue

            Call ReadFileLineAndResetN(InputST, FF, KK)

            StrValue = ModMain.GetTextToCharNew(InputST, KK, vbTab)
            StrValue = GetTextToCharNew(InputST, KK, vbCr)

            TXT_TEL.Text = StrValue

            Call ReadFileLineAndResetN(InputST, FF, KK)

            StrValue = ModMain.GetTextToCharNew(InputST, KK, vbTab)
            StrValue = GetTextToCharNew(InputST, KK, vbCr)

            TXT_COUNTRY.Text = StrValue

            ' The fifth line is read and discarded before the data rows.
            Call ReadFileLineAndResetN(InputST, FF, KK)

            DGV.Rows.Clear()
            unit = DetermineUnitConvertor(UnitConvert(1), UnitConvert(0))
            dW = 0.1 * unit.Dx
            L = unit.L
            DiameterM = unit.W
            dL = unit.Dx
            S = unit.S
            ReDim RowValues(4)
            Do Until EOF(FF)
                Call ReadFileLineAndResetN(InputST, FF, KK)

                KK = 0
                ' Each data row holds five tab-separated fields, one per grid column.
                RowValues(0) = ModMain.GetTextToCharNew(InputST, KK, vbTab)
                RowValues(1) = ModMain.GetTextToCharNew(InputST, KK, vbTab)
                RowValues(2) = ModMain.GetTextToCharNew(InputST, KK, vbTab)
                RowValues(3) = ModMain.GetTextToCharNew(InputST, KK, vbTab)
                RowValues(4) = ModMain.GetTextToCharNew(InputST, KK, vbCr)

                ' Only unit system 1 rescales here: column 1 by Dx, and columns 2 and 4 by 0.1·Dx,
                ' each rounded to three decimals.
                If Project3D.GeneralInfo.UnitSystem = 1 Then
                    UvalueDouble = RowValues(1)
                    UvalueDouble = UvalueDouble * dL
                    UvalueDouble = System.Math.Round(UvalueDouble, 3)
                    RowValues(1) = UvalueDouble
                    UvalueDouble = RowValues(2)
                    UvalueDouble = UvalueDouble * dW
                    UvalueDouble = System.Math.Round(UvalueDouble, 3)
                    RowValues(2) = UvalueDouble
                    UvalueDouble = RowValues(4)
                    UvalueDouble = UvalueDouble * dW
                    UvalueDouble = System.Math.Round(UvalueDouble, 3)
                    RowValues(4) = UvalueDouble
                End If
                ' Rows with an empty first field, such as a blank trailing line, are skipped.
                If RowValues(0) <> "" Then
                    DGV.Rows.Add(RowValues)
                End If
            Loop

        Catch ex As Exception

        End Try
        ' Runs after the Catch, so the file number is released even when reading fails.
        FileClose(FF)

    End Sub

    Sub PassToGeotextile(ByRef GT As Object)

        Dim G1 As SteelStrip

        G1 = CType(GT, SteelStrip)
        Call PassToGT(G1)
        ' Assigning back puts the filled SteelStrip into the caller's variable, even if the cast
        ' produced a separate copy.
        GT = G1
    End Sub
    Private Sub PassToGT(ByRef GT As SteelStrip)

        GT.b = b
        GT.St = St
        GT.Name = MyName
        ' Every entry picked from this form is stored as type 0.
        GT.SteelStripType = 0
        GT.N_of_bars = N_of_bars
        GT.R.D = R_D
        GT.R.Name = R_Name
        GT.Anet = Anet
    End Sub

    Private Sub InitFormLocale()

        MOD_Localization.InitFormLocale(Me)
    End Sub

    Sub Form_loading(sender As Object, e As System.EventArgs) Handles Me.Load
        ' Set while the form is loaded and cleared again in Form_VisibleChanged when OK or Cancel
        ' hides the form.
        VoiceOffForForm = True
    End Sub
    Sub Form_VisibleChanged(sender As Object, e As System.EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then VoiceOffForForm = False
    End Sub
End Class
End Namespace
