' Lets the user pick a geogrid product from tab-separated text files and hands its properties to a
' GeoGrid. The parameterless constructor lists the .txt files in the GeogridData folder, adds
' units to the grid's column headers and selects the first file, which fills the grid through the
' selection handler. It then shows the form modally. OK copies the current row's 18 cells into the
' public fields, rescales some of them for unit systems 2 and up, sets PassValues and hides the
' form. The caller then calls PassToGeotextile, which copies the fields into a GeoGrid and asks
' which temperature's tension to apply.
Option Explicit On
Imports DEEPEX2014.MOD_Geogrids
Imports DEEPEX2014.MOD_Conversions
Imports DEEPEX2014.MOD_STR
Imports DEEPEX2014.MOD_PARATIE
Imports Elegant.Ui
Namespace DEEPEX2014
Public Class FRM_GeogridData
    Public LL As Double
    Public LW As Double
    Public AL As Double
    Public AT As Double
    Public Uweight As Double
    Public MyName As String
    Public Polymer As String
    Public Uni As String
    Public WLR As Double 'Weighted long. rib thickness (mm)
    Public WTR As Double 'Weighted xvers.rib thick. (mm)
    Public TJ As Double 'Thick. at junctions (mm)
    Public TLR As Double 'Long.rib thickness (mm)
    Public TTR As Double 'Xvers.rib thickness (mm)
    ''' <summary>
    ''' Set to True only by OK when a row is chosen, and never reset here; Cancel leaves it as it
    ''' was, so it is False on a new form.
    ''' </summary>
    Public PassValues As Boolean
    Public carbon As Double
    Public Rweight As Double
    Public Jstr As Double
    Public ULS10 As Double
    Public ULS20 As Double
    ''' <summary>
    ''' Builds the form without loading files or showing it; only registers its controls under node
    ''' in xDoc for localization.
    ''' </summary>
    Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)
        InitializeComponent()
        InitFormLocale()
        MOD_Localization.AddControlFormToXml(Me, xDoc, node)
    End Sub
    ''' <summary>
    ''' UpdateManList must fill LST before index 0 is selected, because that selection raises
    ''' SelectedIndexChanged, which loads the grid. At least one file must exist for index 0 to be
    ''' valid. ShowDialog blocks until OK or Cancel hides the form, and since the form is hidden,
    ''' not closed, the fields stay readable afterwards.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        InitFormLocale()
        UpdateManList()
        UpdateUnits()
        LST.SelectedIndex = 0
        Me.ShowDialog()
    End Sub

    ''' <summary>
    ''' Update the list of available manifactures.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UpdateManList()
        Dim strDirectory As String = ParentDirectory & "\TXTdata\GeogridData\"
        Dim di As New IO.DirectoryInfo(strDirectory)
        ' myfiles keeps the same order as the LST items, so list index i maps to myfiles(i).
        myfiles = di.GetFiles("*.txt")
        For i = 0 To myfiles.Length - 1
            strDirectory = myfiles(i).Name
            ' Drops the four-character ".txt" extension, e.g. "Maker.txt" is listed as "Maker".
            strDirectory = strDirectory.Substring(0, strDirectory.Length - 4)
            LST.Items.Add(strDirectory)
        Next
    End Sub

    ''' <summary>
    ''' Cancel button
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click

        Hide()

    End Sub

    ''' <summary>
    ''' OK (get values from table and hide)
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        ' ir stays -1 when the grid has no current row; then nothing is copied and the form stays
        ' open.
        Dim ir As Integer = -1
        If DGV.CurrentRow IsNot Nothing Then ir = DGV.CurrentRow.Index
        If ir >= 0 Then
            PassValues = True
            ' Column order is fixed: 0 name, 1 uniaxial flag, 2 and 3 tensions ULS10 and ULS20, 4
            ' Jstr, 5 and 6 LL and LW, 7 Rweight, 8 to 14 apertures and thicknesses, 15 Uweight,
            ' 16 polymer, 17 carbon. Cell strings are turned into Double by implicit conversion.
            MyName = DGV.Item(0, ir).Value
            ' Upper-cased so a cell holding "yes" still matches the StartsWith("YES") test in
            ' PassToGT.
            Uni = DGV.Item(1, ir).Value.ToString.ToUpper
            ULS10 = DGV.Item(2, ir).Value
            ULS20 = DGV.Item(3, ir).Value
            Jstr = DGV.Item(4, ir).Value
            LL = DGV.Item(5, ir).Value
            LW = DGV.Item(6, ir).Value
            Rweight = DGV.Item(7, ir).Value
            AL = DGV.Item(8, ir).Value
            AT = DGV.Item(9, ir).Value
            WLR = DGV.Item(10, ir).Value
            WTR = DGV.Item(11, ir).Value
            TJ = DGV.Item(12, ir).Value
            TLR = DGV.Item(13, ir).Value
            TTR = DGV.Item(14, ir).Value
            Uweight = DGV.Item(15, ir).Value
            Polymer = DGV.Item(16, ir).Value
            carbon = DGV.Item(17, ir).Value

            ' For unit system 2 and up, values are scaled from UnitConvert(1) to the project's
            ' system: lengths by L, the seven mm-valued columns by 0.1 times Dx, Uweight by S,
            ' tensions by W. Jstr, Rweight and carbon are not scaled. For example TJ = 2 becomes 2
            ' × 0.1 × Dx.
            If Project3D.GeneralInfo.UnitSystem >= 2 Then
                Dim oldunit As UnitConversion = MOD_UnitConversions.DetermineUnitConvertor(
                                           UnitConvert(1), UnitConvert(Project3D.GeneralInfo.UnitSystem - 1))
                LL *= oldunit.L
                LW *= oldunit.L
                AL *= 0.1 * oldunit.Dx
                AT *= 0.1 * oldunit.Dx
                WLR *= 0.1 * oldunit.Dx
                WTR *= 0.1 * oldunit.Dx
                TJ *= 0.1 * oldunit.Dx
                TLR *= 0.1 * oldunit.Dx
                TTR *= 0.1 * oldunit.Dx
                Uweight *= oldunit.S
                ULS10 *= oldunit.W
                ULS20 *= oldunit.W

            End If
            Hide()
        Else
        End If
    End Sub

    ''' <summary>
    ''' Update preview
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub LST_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LST.SelectedIndexChanged
        Try
            Dim i As Integer = LST.SelectedIndex
            ' Uses the list index directly as an index into myfiles; any read error is swallowed
            ' by the Catch and leaves the grid as it was.
            If i >= 0 Then PopulateFromDatabase(myfiles(i).FullName)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Update units of table
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub UpdateUnits()
        ' Text is appended to the existing header, so a second call would add the unit twice; the
        ' constructor calls it once. Column 16 (polymer) gets no unit.
        If Project3D.GeneralInfo.UnitSystem >= 2 Then
            DGV.Columns.Item(2).HeaderText += " (KN/m)"
            DGV.Columns.Item(3).HeaderText += " (KN/m)"
            DGV.Columns.Item(4).HeaderText += " (%)"
            DGV.Columns.Item(5).HeaderText += " (m)"
            DGV.Columns.Item(6).HeaderText += " (m)"
            DGV.Columns.Item(7).HeaderText += " (kg)"
            DGV.Columns.Item(8).HeaderText += " (mm)"
            DGV.Columns.Item(9).HeaderText += " (mm)"
            DGV.Columns.Item(10).HeaderText += " (mm)"
            DGV.Columns.Item(11).HeaderText += " (mm)"
            DGV.Columns.Item(12).HeaderText += " (mm) "
            DGV.Columns.Item(13).HeaderText += " (mm)"
            DGV.Columns.Item(14).HeaderText += " (mm)"
            DGV.Columns.Item(15).HeaderText += " (kg/m2)"
            DGV.Columns.Item(17).HeaderText += " (%)"

        Else
            DGV.Columns.Item(2).HeaderText += " (kip/ft)"
            DGV.Columns.Item(3).HeaderText += " (kip/ft)"
            DGV.Columns.Item(4).HeaderText += " (%)"
            DGV.Columns.Item(5).HeaderText += " (ft)"
            DGV.Columns.Item(6).HeaderText += " (ft)"
            DGV.Columns.Item(7).HeaderText += " (kg)"
            DGV.Columns.Item(8).HeaderText += " (in)"
            DGV.Columns.Item(9).HeaderText += " (in)"
            DGV.Columns.Item(10).HeaderText += " (in)"
            DGV.Columns.Item(11).HeaderText += " (in)"
            DGV.Columns.Item(12).HeaderText += " (in) "
            DGV.Columns.Item(13).HeaderText += " (in)"
            DGV.Columns.Item(14).HeaderText += " (in)"
            DGV.Columns.Item(15).HeaderText += " (kg/ft2)"
            DGV.Columns.Item(17).HeaderText += " (%)"

        End If
    End Sub

    ''' <summary>
    ''' Populate with databse values
    ''' </summary>
    ''' <param name="S1"></param>
    ''' <remarks></remarks>
    Public Sub PopulateFromDatabase(ByRef S1 As String)
        ' Fixed file number 99; closing it first releases a handle left open by an earlier read
        ' that failed.
        Dim ff As Integer = 99
        Dim S As String
        Dim Txt As String
        Dim n As Integer
        Try
            FileClose(ff)
            FileOpen(ff, S1, OpenMode.Input)
            ' The first four lines are "label<TAB>value" pairs: the first read up to the tab is
            ' discarded and the rest up to the carriage return fills the manufacturer, web, phone
            ' and country boxes in turn.
            ReadFileLineAndResetN(S, ff, n)
            Txt = GetTextToCharNew(S, n, Chr(9))
            Txt = GetTextToCharNew(S, n, Chr(13))
            TXT_MAN.Text = Txt
            ReadFileLineAndResetN(S, ff, n)
            Txt = GetTextToCharNew(S, n, Chr(9))
            Txt = GetTextToCharNew(S, n, Chr(13))
            TXT_WEB.Text = Txt
            ReadFileLineAndResetN(S, ff, n)
            Txt = GetTextToCharNew(S, n, Chr(9))
            Txt = GetTextToCharNew(S, n, Chr(13))
            TXT_TEL.Text = Txt
            ReadFileLineAndResetN(S, ff, n)
            Txt = GetTextToCharNew(S, n, Chr(9))
            Txt = GetTextToCharNew(S, n, Chr(13))
            TXT_COUNTRY.Text = Txt
            ' The fifth line is read and ignored; data rows start after it.
            ReadFileLineAndResetN(S, ff, n)
            DGV.Rows.Clear()

            'Change the units if necessary
            Dim newunit As UnitConversion = MOD_UnitConversions.DetermineUnitConvertor(UnitConvert(1), UnitConvert(0))
            ' Thickness and aperture columns are scaled by 0.1 times Dx, the other converted
            ' columns by L, S or W.
            Dim ToM As Double = 0.1 * newunit.Dx '(mm to m)
            Dim ToF As Double = newunit.F ' F unit conversion
            Dim toLeng As Double = newunit.W ' W unit conversion
            Dim toLe As Double = newunit.L
            Dim TosP As Double = newunit.S
            ' 18 slots, one per grid column, filled in column order.
            Dim Ares(17) As String
            Dim db As Double
            While EOF(ff) = False
                ReadFileLineAndResetN(S, ff, n)
                n = 0
                Ares(0) = GetTextToCharNew(S, n, Chr(9))
                Ares(1) = GetTextToCharNew(S, n, Chr(9))
                Ares(2) = GetTextToCharNew(S, n, Chr(9))
                Ares(3) = GetTextToCharNew(S, n, Chr(9))
                Ares(4) = GetTextToCharNew(S, n, Chr(9))
                Ares(5) = GetTextToCharNew(S, n, Chr(9))
                Ares(6) = GetTextToCharNew(S, n, Chr(9))
                Ares(7) = GetTextToCharNew(S, n, Chr(9))
                Ares(8) = GetTextToCharNew(S, n, Chr(9))
                Ares(9) = GetTextToCharNew(S, n, Chr(9))
                Ares(10) = GetTextToCharNew(S, n, Chr(9))
                Ares(11) = GetTextToCharNew(S, n, Chr(9))
                Ares(12) = GetTextToCharNew(S, n, Chr(9))
                Ares(13) = GetTextToCharNew(S, n, Chr(9))
                Ares(14) = GetTextToCharNew(S, n, Chr(9))
                Ares(15) = GetTextToCharNew(S, n, Chr(9))
                Ares(16) = GetTextToCharNew(S, n, Chr(9))
                ' The last field ends at the carriage return, not a tab.
                Ares(17) = GetTextToCharNew(S, n, Chr(13))
                ' Only unit system 1 rescales the values as loaded. Each value is multiplied,
                ' rounded to 3 decimals and stored back as text, e.g. 2.5 with factor f becomes
                ' Round(2.5 × f, 3). Columns 0, 1, 4, 15, 16 and 17 are left as read.
                If Project3D.GeneralInfo.UnitSystem = 1 Then
                    db = Ares(5) * toLe
                    db = Math.Round(db, 3)
                    Ares(5) = CStr(db)

                    db = Ares(6) * toLe
                    db = Math.Round(db, 3)
                    Ares(6) = CStr(db)

                    db = Ares(8) * ToM
                    db = Math.Round(db, 3)
                    Ares(8) = CStr(db)

                    db = Ares(9) * ToM
                    db = Math.Round(db, 3)
                    Ares(9) = CStr(db)
                    db = Ares(10) * ToM
                    db = Math.Round(db, 3)
                    Ares(10) = CStr(db)
                    db = Ares(11) * ToM
                    db = Math.Round(db, 3)
                    Ares(11) = CStr(db)
                    db = Ares(12) * ToM
                    db = Math.Round(db, 3)
                    Ares(12) = CStr(db)
                    db = Ares(13) * ToM
                    db = Math.Round(db, 3)
                    Ares(13) = CStr(db)
                    db = Ares(14) * ToM
                    db = Math.Round(db, 3)
                    Ares(14) = CStr(db)

                    db = Ares(7) * TosP
                    db = Math.Round(db, 3)
                    Ares(7) = CStr(db)
                    db = Ares(2) * toLeng
                    db = Math.Round(db, 3)
                    Ares(2) = CStr(db)
                    db = Ares(3) * toLeng
                    db = Math.Round(db, 3)
                    Ares(3) = CStr(db)

                End If
                ' Rows with an empty first field, such as a trailing blank line, are not added.
                If Ares(0) <> "" Then DGV.Rows.Add(Ares)
            End While
        Catch ex As Exception
        End Try
        ' Runs after the Try, so the file is closed even when parsing stops partway; rows already
        ' added stay in the grid.
        FileClose(ff)
    End Sub
    ''' <summary>
    ''' The Object argument is converted to GeoGrid when passed to PassToGT, so any other type
    ''' raises a cast error at run time.
    ''' </summary>
    Public Sub PassToGeotextile(ByRef GT As Object)
        PassToGT(GT)
    End Sub
    Private Sub PassToGT(ByRef GT As GeoGrid)
        GT.LL = LL
        GT.LW = LW
        GT.AL = AL
        GT.AT = AT


        GT.LL = LL
        GT.LW = LW
        GT.WLR = WLR
        GT.WTR = WTR
        GT.TJ = TJ
        GT.TLR = TLR
        GT.TTR = TTR

        GT.Uweight = Uweight
        GT.Polymer = Polymer
        GT.carbon = carbon
        GT.Jstr = Jstr
        GT.Rweight = Rweight
        GT.Name = MyName
        ' Uni is only set by OK, so this expects OK to have run; only values starting with "YES"
        ' after upper-casing mark the grid uniaxial.
        If Uni.StartsWith("YES") Then
            GT.Is_Unixial = True
        Else
            GT.Is_Unixial = False
        End If
        Dim A As String
        A = "Select Yes to apply the Tension for 20 C." & Chr(13) & Chr(10)
        A = A & "Select No to apply the Tension for 10 C." & Chr(13) & Chr(10)
        ' Yes applies the 20 °C tension (ULS20); No or any other result applies the 10 °C tension
        ' (ULS10).
        Select Case MsgBox(A, MsgBoxStyle.YesNo, "Warning: Select Tension")
            Case MsgBoxResult.Yes
                GT.ULS = ULS20
            Case Else
                GT.ULS = ULS10
        End Select
    End Sub
    Private Sub InitFormLocale()
        MOD_Localization.InitFormLocale(Me)
    End Sub
    Private myfiles() As IO.FileInfo
    Private Sub TXT_MAN_TextChanged(sender As Object, e As EventArgs) Handles TXT_MAN.TextChanged

    End Sub


    ''' <summary>
    ''' Form is loading, DeepSpeech should be disabled.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Public Sub Form_loading(sender As Object, e As EventArgs) Handles Me.Load
        ' Turns voice input off while the form is open; the VisibleChanged handler turns it back
        ' on.
        VoiceOffForForm = True
    End Sub

    ''' <summary>
    ''' For is or is not visible, DeepSpeech should be enabled.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Public Sub Form_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        ' Both OK and Cancel hide the form, so either one turns voice input back on.
        If Not Me.Visible Then VoiceOffForForm = False
    End Sub
End Class
End Namespace
