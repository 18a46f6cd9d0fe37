' Lets the user pick a geotextile product from text files, one file per manufacturer in the
' TXTdata\GeotextileData folder under ParentDirectory. The parameterless constructor lists the
' files, adds unit suffixes to the grid headers, selects the first file and shows the form
' modally. Selecting a file reads its contact lines and product rows into the grid. OK copies the
' current row into the public fields, converts them for some unit systems and sets PassValues, and
' the caller then reads those fields or calls PassToGeotextile. List positions must match
' positions in myfiles, which both the list fill and the selection handler use.
Namespace DEEPEX2014
Public Class FRM_GeotextileDatabase

    Public LL As Double
    Public LW As Double
    Public Uweight As Double
    Public MyName As String
    Public Polymer As String
    Public Strain As Double
    Public Creep As Double
    Public LTS As Double
    Public TTS As Double

    ''' <summary>
    ''' Only OK sets this to True and Cancel leaves it unchanged, so on a new form a False value
    ''' after the dialog closes means no product was taken.
    ''' </summary>
    Public PassValues As Boolean

    ''' <summary>
    ''' UpdateManList fills this in the same order as the LST items, so a list index picks the
    ''' matching file.
    ''' </summary>
    Dim myfiles() As System.IO.FileInfo

    ''' <summary>
    ''' Registers the form through AddControlFormToXml without loading the file list or showing the
    ''' dialog.
    ''' </summary>
    Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()

        AddControlFormToXml(Me, xDoc, node)
    End Sub

    ''' <summary>
    ''' ShowDialog blocks until OK or Cancel hides the form, so the public fields can be read as
    ''' soon as New returns. Setting SelectedIndex to 0 changes it from -1, which raises
    ''' SelectedIndexChanged and loads the first file before the form appears.
    ''' </summary>
    Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()

        UpdateManList()
        UpdateUnits()

        LST.SelectedIndex = 0

        Me.ShowDialog()


    End Sub
    Private Sub UpdateManList()
        Dim s As String
        Dim M As Integer

        s = ParentDirectory & "\TXTdata\GeotextileData\"
        Dim oDir As New System.IO.DirectoryInfo(s)
        myfiles = oDir.GetFiles("*.txt")

        For M = 0 To myfiles.Length - 1

            s = myfiles(M).Name
            ' Drops the four-character extension, so Sample.txt becomes Sample.
            s = s.Substring(0, s.Length - 4)
            LST.Items.Add(s)

        Next
    End Sub
    Private Sub BTNCancel_Click(sender As System.Object, e As System.EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

    Private Sub BTNOk_Click(sender As System.Object, e As System.EventArgs) Handles BTNOk.Click

        If DGV.CurrentRow Is Nothing Then Return

        Dim I As Integer
        I = DGV.CurrentRow.Index
        If I >= 0 Then

            ' pass values to variables
            PassValues = True

            ' Columns are read by position in file order: name, columns 1 and 2 with length units,
            ' column 3 with the weight unit, polymer, strain, then columns 6 to 8 with
            ' force-per-length units, as labelled by UpdateUnits.
            MyName = DGV.Item(0, I).Value
            LL = CDbl(DGV.Item(1, I).Value)
            LW = CDbl(DGV.Item(2, I).Value)
            Uweight = CDbl(DGV.Item(3, I).Value)

            Polymer = DGV.Item(4, I).Value
            Strain = CDbl(DGV.Item(5, I).Value)
            Creep = CDbl(DGV.Item(6, I).Value)
            LTS = CDbl(DGV.Item(7, I).Value)
            TTS = CDbl(DGV.Item(8, I).Value)


            ' Only unit systems above 2 convert here, with UnitConvert(UnitSystem - 1) as the
            ' second argument, so system 3 uses UnitConvert(2). Polymer and strain are never
            ' scaled.
            If Project3D.GeneralInfo.UnitSystem > 2 Then

                Dim UC As UnitConversion
                UC = DetermineUnitConvertor(UnitConvert(1), UnitConvert(Project3D.GeneralInfo.UnitSystem - 1))

                ' convert the values from entry to standard
                LL *= UC.L
                LW *= UC.L
                Uweight *= UC.S

                ' Force-per-length values scale by the force factor over the length factor, so
                ' with UC.F = 2 and UC.L = 4 a value of 10 becomes 5.
                Creep *= UC.F / UC.L
                LTS *= UC.F / UC.L
                TTS *= UC.F / UC.L

                ' Rounds to three decimals, the same as the rounding applied when the grid was
                ' filled.
                LL = System.Math.Round(LL, 3)
                LW = System.Math.Round(LW, 3)
                Uweight = System.Math.Round(Uweight, 3)

                Creep = System.Math.Round(Creep, 3)
                LTS = System.Math.Round(LTS, 3)
                TTS = System.Math.Round(TTS, 3)


            End If

            Me.Hide()

        Else

        End If
    End Sub

    Private Sub LST_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LST.SelectedIndexChanged
        Try
            Dim I As Integer
            I = LST.SelectedIndex
            If I >= 0 Then
                ' PopulateFromDatabase reports its own read errors, and the empty Catch stops
                ' anything else from leaving the event handler.
                PopulateFromDatabase(myfiles(I).FullName)
            End If
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Appends to the designer header text, so it must run once per form, because a second call
    ''' would add the suffixes again. Systems 2 and above get metric labels, and 0 and 1 get
    ''' imperial labels.
    ''' </summary>
    Sub UpdateUnits()
        If Not (Project3D.GeneralInfo.UnitSystem < 2) Then

            DGV.Columns(1).HeaderText &= " (m)"
            DGV.Columns(2).HeaderText &= " (m)"
            DGV.Columns(3).HeaderText &= " (kg/m2)"
            DGV.Columns(5).HeaderText &= " ( % ) "
            DGV.Columns(6).HeaderText &= " (KN/m)"
            DGV.Columns(7).HeaderText &= " (KN/m)"
            DGV.Columns(8).HeaderText &= " (KN/m)"


        Else
            DGV.Columns(1).HeaderText &= " (ft)"
            DGV.Columns(2).HeaderText &= " (ft)"
            DGV.Columns(3).HeaderText &= " (kg/ft2)"
            DGV.Columns(5).HeaderText &= " ( % ) "
            DGV.Columns(6).HeaderText &= " (kips/ft)"
            DGV.Columns(7).HeaderText &= " (kips/ft)"
            DGV.Columns(8).HeaderText &= " (kips/ft)"


        End If

    End Sub

    ''' <summary>
    ''' Expects four header lines whose value follows a tab and runs to a carriage return
    ''' (manufacturer, web, telephone, country), then one skipped line, then one product per line
    ''' with nine fields, eight ending in a tab and the last in a carriage return.
    ''' </summary>
    Sub PopulateFromDatabase(ByRef S1 As String)
        Dim N1 As Integer = 99

        Dim AA As String = ""
        Dim BB As String = ""
        Dim NameN As Integer
        Try

            ' File number 99 may still be open from the previous selection, and FileOpen fails on
            ' a number that is already open, so it is closed first.
            FileClose(N1)

            FileOpen(N1, S1, OpenMode.Input)

            ReadFileLineAndResetN(AA, N1, NameN)

            ' The first scan passes over the label up to the tab, and the second keeps the value.
            BB = GetTextToCharNew(AA, NameN, vbTab)

            BB = GetTextToCharNew(AA, NameN, vbCr)

            TXT_MAN.Text = BB

            ReadFileLineAndResetN(AA, N1, NameN)

            BB = GetTextToCharNew(AA, NameN, vbTab)

            BB = GetTextToCharNew(AA, NameN, vbCr)

            TXT_WEB.Text = BB

            ReadFileLineAndResetN(AA, N1, NameN)

            BB = GetTextToCharNew(AA, NameN, vbTab)

            BB = GetTextToCharNew(AA, NameN, vbCr)

            TXT_TEL.Text = BB

            ReadFileLineAndResetN(AA, N1, NameN)

            BB = GetTextToCharNew(AA, NameN, vbTab)

            BB = GetTextToCharNew(AA, NameN, vbCr)

            TXT_COUNTRY.Text = BB

            ' Reads this fifth line and discards it before the product rows.
            ReadFileLineAndResetN(AA, N1, NameN)

            ' clear the DGV
            DGV.Rows.Clear()

            ' get the unit change value

            Dim ConvertorRatio As Double
            Dim ConvertorForce As Double
            Dim ConvertorDistributedForce As Double
            Dim ConvetorStress As Double
            Dim ConvertorDistributedLoad As Double

            Dim UC As UnitConversion

            ' The factors convert from UnitConvert(1) to UnitConvert(0) and are applied only when
            ' UnitSystem is 1.
            UC = DetermineUnitConvertor(UnitConvert(1), UnitConvert(0))

            ConvertorRatio = 0.1 * UC.Dx
            ConvertorForce = UC.F
            ConvertorDistributedForce = UC.F / UC.L
            ConvetorStress = UC.L
            ConvertorDistributedLoad = UC.S

            Dim MyStr(8) As String

            Do While EOF(N1) = False

                ReadFileLineAndResetN(AA, N1, NameN)
                ' Resetting the position makes each field scan start at the beginning of the new
                ' line.
                NameN = 0

                MyStr(0) = GetTextToCharNew(AA, NameN, vbTab)

                MyStr(1) = GetTextToCharNew(AA, NameN, vbTab)

                MyStr(2) = GetTextToCharNew(AA, NameN, vbTab)

                MyStr(3) = GetTextToCharNew(AA, NameN, vbTab)

                MyStr(4) = GetTextToCharNew(AA, NameN, vbTab)

                MyStr(5) = GetTextToCharNew(AA, NameN, vbTab)

                MyStr(6) = GetTextToCharNew(AA, NameN, vbTab)

                MyStr(7) = GetTextToCharNew(AA, NameN, vbTab)

                MyStr(8) = GetTextToCharNew(AA, NameN, vbCr)

                ' Only unit system 1 converts the stored values: lengths, unit weight and the
                ' three per-length forces. Polymer and strain are shown as stored. A line with an
                ' empty name is skipped below, so it is not converted.
                If Project3D.GeneralInfo.UnitSystem = 1 AndAlso MyStr(0) <> "" Then

                    ' convert all units to match project selection
                    Dim VV As Double


                    VV = CDbl(MyStr(1))
                    VV *= ConvetorStress
                    VV = System.Math.Round(VV, 3)
                    MyStr(1) = CStr(VV)

                    VV = CDbl(MyStr(2))
                    VV *= ConvetorStress
                    VV = System.Math.Round(VV, 3)
                    MyStr(2) = CStr(VV)

                    VV = CDbl(MyStr(3))
                    VV *= ConvertorDistributedLoad
                    VV = System.Math.Round(VV, 3)
                    MyStr(3) = CStr(VV)

                    VV = CDbl(MyStr(6))
                    VV *= ConvertorDistributedForce
                    VV = System.Math.Round(VV, 3)
                    MyStr(6) = CStr(VV)

                    VV = CDbl(MyStr(7))
                    VV *= ConvertorDistributedForce
                    VV = System.Math.Round(VV, 3)
                    MyStr(7) = CStr(VV)

                    VV = CDbl(MyStr(8))
                    VV *= ConvertorDistributedForce
                    VV = System.Math.Round(VV, 3)
                    MyStr(8) = CStr(VV)

                End If

                ' A blank line, such as a trailing empty one, gives an empty name and is not
                ' added.
                If MyStr(0) <> "" Then

                    ' The nine-element array fills the grid columns in order.
                    DGV.Rows.Add(MyStr)

                End If

            Loop

        Catch ex As Exception

            ' A file that cannot be read leaves no rows or header text behind.
            DGV.Rows.Clear()
            TXT_MAN.Text = ""
            TXT_WEB.Text = ""
            TXT_TEL.Text = ""
            TXT_COUNTRY.Text = ""
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)

        End Try

        ' This runs even after a parse error.
        FileClose(N1)

    End Sub

    Sub PassToGeotextile(ByRef GT As Object)

        ' If Geotextile is a structure, CType yields a copy, and assigning it back to GT is what
        ' returns the filled values to the caller.
        Dim MyLine As Geotextile = CType(GT, Geotextile)

        PassToGT(MyLine)

        GT = MyLine

    End Sub
    ''' <summary>
    ''' Copies the values captured by OK, and without an earlier OK the fields hold their defaults
    ''' or a previous selection.
    ''' </summary>
    Private Sub PassToGT(ByRef GT As Geotextile)

        GT.LL = LL
        GT.LW = LW
        GT.Uweight = Uweight
        GT.Polymer = Polymer
        GT.Strain = Strain
        GT.Creep = Creep
        GT.Name = MyName
        GT.LTS = LTS
        GT.TTS = TTS

    End Sub
    Private Sub InitFormLocale()

        MOD_Localization.InitFormLocale(Me)

    End Sub

    Private Sub FRM_GeotextileDatabase_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub
End Class

End Namespace
