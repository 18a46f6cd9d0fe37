' Presents a modal picker for anchor products stored as tab-separated text files, with one file
' per manufacturer. It hands the chosen product's dimensions and strengths to a tieback or a steel
' beam. Building the form with no arguments fills the list from the files, labels the grid columns
' with units, selects the first file and shows the dialog. Choosing a file loads its header fields
' and rows into the grid. OK copies the current row into the public fields, converting units where
' needed, and hides the form; PassToTieback and PassToBeam then read those fields.
Imports DeepEx
Imports DeepEx.ModMain
Imports Elegant.Ui
Imports Networker.ClientProxyGenerator

Imports Font = System.Drawing.Font
Imports SystemFonts = System.Drawing.SystemFonts
Imports System.Drawing
Imports System.Windows.Forms
Imports DeepEx.MOD_3D_Project
Imports DeepEx.MOD_Materials
Imports DeepEx.MOD_PARATIE
Imports DeepEx.MOD_SteelBeams
Imports DeepEx.MOD_Struts
Imports DeepEx.MOD_Tiebacks
Imports DeepEx.MOD_UnitConversions
Imports Newtonsoft.Json
Imports System.IO
Imports GMap.NET.WindowsForms.Markers
Imports System.Drawing.Drawing2D
Imports System.Xml

Imports System.Math
Imports DeepEx.MOD_Localization

Imports System
Imports DevExpress.Utils

Imports System.Runtime.InteropServices
Imports System.Text.Json.Serialization
Imports OpenTK.Graphics.OpenGL


Namespace DEEPEX2014
Public Class FRM_AnchorDataBase
    ''' <summary>
    ''' Values of the accepted row, set in BTNOk_Click and read by PassToTB and PassToBM; for unit
    ''' systems 2 and above they are converted from the file's units first.
    ''' </summary>
    Public Di As Double
    Public Dout As Double
    Public Anet As Double
    Public Tult As Double
    Public Tyield As Double
    Public MyName As String
    Public Fult As Double
    Public Fy As Double
    ''' <summary>
    ''' Set True only when OK accepts a row; Cancel hides the form without touching it.
    ''' </summary>
    Public PassValues As Boolean

    ''' <summary>
    ''' Only builds the controls and records them into the localization XML; it loads no data and
    ''' shows nothing.
    ''' </summary>
    Sub New(ByRef xDoc As XmlDocument, ByRef node As XmlElement)

        ' This call is required by the designer.
        InitializeComponent()
        InitFormLocale()
        MOD_Localization.AddControlFormToXml(Me, xDoc, node)

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Loads files and headers, then shows the dialog modally, so the constructor returns only
    ''' after OK or Cancel hides the form.
    ''' </summary>
    Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        InitFormLocale()
        UpdateManList()
        UpdateUnits()
        ' Selecting index 0 raises SelectedIndexChanged, so the first file's rows are in the grid
        ' before the dialog appears.
        LST.SelectedIndex = 0
        ' Add any initialization after the InitializeComponent() call.
        Me.ShowDialog()

    End Sub
    'section database of available structural sections
    Private myfiles() As FileInfo
    ''' <summary>
    ''' Fills myfiles and LST from the same array in the same order, so a list index is also an
    ''' index into myfiles.
    ''' </summary>
    Private Sub UpdateManList()
        Dim S1 As String = ParentDirectory + "\TXTdata\AnchorData\"
        Dim di As New IO.DirectoryInfo(S1)
        myfiles = di.GetFiles("*.txt")
        Dim n = myfiles.Length - 1
        For i = 0 To n
            S1 = myfiles(i).Name
            ' Drops the last four characters, the ".txt" extension matched by the search pattern.
            S1 = S1.Substring(0, S1.Length - 4)
            LST.Items.Add(S1)
        Next
    End Sub

    

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Hide()
    End Sub

    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        Dim i As Integer = If(DGV.CurrentRow Is Nothing, -1, DGV.CurrentRow.Index)
        ' With no current row the click does nothing and the dialog stays open.
        If i >= 0 Then
            PassValues = True
            MyName = DGV.Item(0, i).Value
            Dout = DGV.Item(1, i).Value
            Di = DGV.Item(2, i).Value
            Anet = DGV.Item(3, i).Value
            Tult = DGV.Item(4, i).Value
            Tyield = DGV.Item(5, i).Value
            Fult = DGV.Item(6, i).Value
            Fy = DGV.Item(7, i).Value
            ' For unit systems 2 and above the row is converted here; lengths use the factor
            ' 0.1*Dx and area its square, so a factor of 2 turns an Anet of 100 into 400. Unit
            ' system 1 is skipped here because PopulateFromDatabase already converted its grid.
            If Project3D.GeneralInfo.UnitSystem >= 2 Then
                Dim uc_Typical As UnitConversion = DetermineUnitConvertor(UnitConvert(1), UnitConvert(Project3D.GeneralInfo.UnitSystem - 1))
                ' If you would like to use this then here im supoing re Dout , Di and Anet  are defined in SI (might need to change these
                Di *= 0.1 * uc_Typical.Dx
                Dout *= 0.1 * uc_Typical.Dx
                Anet *= 0.1 * uc_Typical.Dx * uc_Typical.Dx * 0.1
                Tult *= uc_Typical.F
                Tyield *= uc_Typical.F
                Fult *= uc_Typical.fc
                Fy *= uc_Typical.fc
                ' Rounding uses the project's digit counts for lengths, area and force, but a
                ' fixed three digits for the two stresses.
                Di = Math.Round(Di, Project3D.GeneralInfo.RoundDX)
                Dout = Math.Round(Dout, Project3D.GeneralInfo.RoundDX)
                Anet = Math.Round(Anet, Project3D.GeneralInfo.RoundA)
                Tult = Math.Round(Tult, Project3D.GeneralInfo.RoundF)
                Tyield = Math.Round(Tyield, Project3D.GeneralInfo.RoundF)
                Fult = Math.Round(Fult, 3)
                Fy = Math.Round(Fy, 3)
            End If

            Project3D.ResetALLDesignSections()
            Hide()
        End If
    End Sub

    Private Sub LST_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LST.SelectedIndexChanged
        ' Any error while loading is swallowed, leaving the grid with whatever rows were added
        ' before it.
        Try
            Dim i As Integer = LST.SelectedIndex
            If i >= 0 Then
                Dim S1 As String = myfiles(i).FullName
                PopulateFromDatabase(S1)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Appends a unit suffix to the existing header text of columns 1 to 7, so each call adds
    ''' another suffix; unit systems 2 and above get metric labels, all others imperial.
    ''' </summary>
    Public Sub UpdateUnits()
        If Project3D.GeneralInfo.UnitSystem >= 2 Then
            DGV.Columns(1).HeaderText = DGV.Columns(1).HeaderText + " (mm)"
            DGV.Columns(2).HeaderText = DGV.Columns(2).HeaderText + " (mm)"
            DGV.Columns(3).HeaderText = DGV.Columns(3).HeaderText + " (mm2)"
            DGV.Columns(4).HeaderText = DGV.Columns(4).HeaderText + " (kN)"
            DGV.Columns(5).HeaderText = DGV.Columns(5).HeaderText + " (kN)"
            DGV.Columns(6).HeaderText = DGV.Columns(6).HeaderText + " (MPa)"
            DGV.Columns(7).HeaderText = DGV.Columns(7).HeaderText + " (MPa)"
        Else
            DGV.Columns(1).HeaderText = DGV.Columns(1).HeaderText + " (in)"
            DGV.Columns(2).HeaderText = DGV.Columns(2).HeaderText + " (in)"
            DGV.Columns(3).HeaderText = DGV.Columns(3).HeaderText + " (in2)"
            DGV.Columns(4).HeaderText = DGV.Columns(4).HeaderText + " (kips)"
            DGV.Columns(5).HeaderText = DGV.Columns(5).HeaderText + " (kips)"
            DGV.Columns(6).HeaderText = DGV.Columns(6).HeaderText + " (ksi)"
            DGV.Columns(7).HeaderText = DGV.Columns(7).HeaderText + " (ksi)"
        End If
    End Sub
    ''' <summary>
    ''' Reads one anchor file through VB file number 99: four header lines, each split once at a tab
    ''' and once at a carriage return with the second piece shown in a text box, then one line that
    ''' is read and not used, then one grid row per remaining line.
    ''' </summary>
    Public Sub PopulateFromDatabase(ByRef S1 As String)
        Dim f1 = 99
        Dim S2 As String
        Dim S3 As String
        Dim n As Integer
        Try
            FileClose(f1)
            FileOpen(f1, S1, OpenMode.Input)
            ReadFileLineAndResetN(S2, f1, n)
            S3 = GetTextToCharNew(S2, n, Chr(9))
            S3 = GetTextToCharNew(S2, n, Chr(13))
            TXT_MAN.Text = S3
            ReadFileLineAndResetN(S2, f1, n)
            S3 = GetTextToCharNew(S2, n, Chr(9))
            S3 = GetTextToCharNew(S2, n, Chr(13))
            TXT_WEB.Text = S3
            ReadFileLineAndResetN(S2, f1, n)
            S3 = GetTextToCharNew(S2, n, Chr(9))
            S3 = GetTextToCharNew(S2, n, Chr(13))
            TXT_TEL.Text = S3
            ReadFileLineAndResetN(S2, f1, n)
            S3 = GetTextToCharNew(S2, n, Chr(9))
            S3 = GetTextToCharNew(S2, n, Chr(13))
            TXT_COUNTRY.Text = S3

            ReadFileLineAndResetN(S2, f1, n)

            'i like to put this in a better place but for now .... change the values of the datagridview
            DGV.Rows.Clear()


            ' Factors from UnitConvert(1) to UnitConvert(0), the entry that unit system 1 maps to
            ' in BTNOk_Click through UnitSystem - 1; they are applied only when the project uses
            ' unit system 1.
            Dim uc_si As UnitConversion = DetermineUnitConvertor(UnitConvert(1), UnitConvert(0))
            ' if it is still SI change a bit more ... 
            Dim ucL = 0.1 * uc_si.Dx
            Dim ucF = uc_si.F
            Dim uc = uc_si.fc
            Do Until EOF(f1)
                ReadFileLineAndResetN(S2, f1, n)
                n = 0
                ' Fields are name, Dout, Di, Anet, Tult, Tyield, Fult, Fy in that order, matching
                ' the column indexes BTNOk_Click reads.
                Dim splittedString = S2.Split(vbTab)
                ' Each numeric field is converted and rounded to three digits, with area taking
                ' the length factor twice. A non-numeric field or a line with fewer than eight
                ' fields raises an exception that ends the whole load, keeping rows already added.
                If Project3D.GeneralInfo.UnitSystem = 1 Then       'conversion from Si to English
                    Dim dtemp As Double
                    dtemp = splittedString(1)
                    dtemp = dtemp * ucL
                    dtemp = Math.Round(dtemp, 3)
                    splittedString(1) = dtemp

                    dtemp = splittedString(2)
                    dtemp = dtemp * ucL
                    dtemp = Math.Round(dtemp, 3)
                    splittedString(2) = dtemp

                    dtemp = splittedString(3)
                    dtemp = dtemp * ucL * ucL
                    dtemp = Math.Round(dtemp, 3)
                    splittedString(3) = dtemp

                    dtemp = splittedString(4)
                    dtemp = dtemp * ucF
                    dtemp = Math.Round(dtemp, 3)
                    splittedString(4) = dtemp

                    dtemp = splittedString(5)
                    dtemp = dtemp * ucF
                    dtemp = Math.Round(dtemp, 3)
                    splittedString(5) = dtemp

                    dtemp = splittedString(6)
                    dtemp = dtemp * uc
                    dtemp = Math.Round(dtemp, 3)
                    splittedString(6) = dtemp

                    dtemp = splittedString(7)
                    dtemp = dtemp * uc
                    dtemp = Math.Round(dtemp, 3)
                    splittedString(7) = dtemp
                End If
                If splittedString IsNot Nothing Then
                    ' Lines whose first field is empty, such as blank lines, are not added.
                    If splittedString(0) <> "" Then
                        DGV.Rows.Add(splittedString)
                    End If
                End If
            Loop
        Catch ex As Exception
        End Try
        ' Placed after the Try so the file is closed whether or not loading failed.
        FileClose(f1)
    End Sub
    'passes anchor values to a tieback
    Public Sub PassToTieback(ByRef TB As Object)
        ' The Object argument is converted to Tieback for the ByRef call, and PassToTB writes into
        ' it.
        PassToTB(TB, Project3D.Tiebacks)
    End Sub
    ''' <summary>
    ''' Fills a tieback from the accepted row: geometry, section properties, manufacturer text and
    ''' design strengths. It then links the tieback to a rebar steel material with the chosen
    ''' strength, reusing an existing one or appending a new one.
    ''' </summary>
    Private Sub PassToTB(ByRef TB As Tieback, ByRef Tiebacks() As Tieback)
        Dim AdjustmentRO As Integer = 0
        ' Unit system 6 gets three extra decimal digits when section properties are rounded.
        If Project3D.GeneralInfo.UnitSystem = 6 Then AdjustmentRO = 3
        TB.Nstrands = 1
        TB.Dstrand = Dout
        TB.Dinternal = Di
        TB.Type = 0    'solid circular only for now
        TB.Afree = Anet
        ' Fixed diameter is 2.5 times the outer diameter, e.g. Dout 32 gives Dfix 80.
        TB.Dfix = Math.Round(2.5 * TB.Dstrand, Project3D.GeneralInfo.RoundDX)
        ' Wall thickness given to the pipe formulas is half the difference of diameters, e.g. Dout
        ' 40 and Di 20 give 10; the project digit count goes in as third argument and the result
        ' is rounded again to 6 digits plus the adjustment.
        TB.Ixx = Math.Round(PipeI(TB.Dstrand, (TB.Dstrand - TB.Dinternal) / 2, Project3D.GeneralInfo.RoundIX + AdjustmentRO), 6 + AdjustmentRO)
        TB.Sxx = Math.Round(PipeSxx(TB.Dstrand, (TB.Dstrand - TB.Dinternal) / 2, Project3D.GeneralInfo.RoundSX + AdjustmentRO), 6 + AdjustmentRO)
        TB.Zxx = Math.Round(PipeZ(TB.Dstrand, (TB.Dstrand - TB.Dinternal) / 2, Project3D.GeneralInfo.RoundSX + AdjustmentRO), 6 + AdjustmentRO)
        TB.Name = MyName
        TB.Telephone = TXT_TEL.Text
        Dim Fu As Double
        Dim S1 As String = "Anchors typically use the ultimate tension strength for design." & vbNewLine
        S1 = S1 + "Select Yes to use the ultimate tensile strength " & Math.Round(Tult, 3) & Project3D.GeneralInfo.UnitF & vbNewLine
        S1 = S1 + "Select No to use the yield tensile strength " & Math.Round(Tyield, 3) & Project3D.GeneralInfo.UnitF & vbNewLine
        ' Yes picks ultimate tension with Fult; No picks yield tension with Fy. The allowable
        ' force is AllSTR of the first project tieback times Fmax, so 0.6 and 500 give 300, which
        ' needs Tiebacks to hold at least one element.
        Dim answ = MsgBox(S1, MsgBoxStyle.YesNo, "Warning: Select design strength")
        If answ = MsgBoxResult.Yes Then
            TB.Fmax = Tult
            TB.Fall = Math.Round(Tiebacks(0).AllSTR * TB.Fmax, Project3D.GeneralInfo.RoundF)
            Fu = Fult
        Else
            TB.Fmax = Tyield
            TB.Fall = Math.Round(Tiebacks(0).AllSTR * TB.Fmax, Project3D.GeneralInfo.RoundF)
            Fu = Fy
        End If
        TB.ManCountry = TXT_COUNTRY.Text
        TB.Manufacturer = TXT_MAN.Text
        TB.ManWeb = TXT_WEB.Text
        'check if we already have something like this either by the same name or by the same specified name as the steel
        For i = 0 To Project3D.RebarSteel.GetUpperBound(0)
            ' Only Ft(0) is compared with Fu, both rounded to three digits; names play no part,
            ' and the first match wins and ends the method.
            If Math.Round(Project3D.RebarSteel(i).Ft(0), 3) = Math.Round(Fu, 3) Then
                TB.RebarMatIndex = i
                TB.Efree = Project3D.RebarSteel(i).E
                Exit Sub
            End If
        Next
        Dim n As Integer
        ' With no match the array grows by one, and the new entry is reset and takes Fu as both Fb
        ' and Ft(0). Its E is copied from the first material, so RebarSteel must already hold at
        ' least one entry.
        n = Project3D.RebarSteel.GetUpperBound(0)
        n = n + 1
        ReDim Preserve Project3D.RebarSteel(n)
        ResetMat(Project3D.RebarSteel(n))
        Project3D.RebarSteel(n).Name = MyName & " steel"
        Project3D.RebarSteel(n).Fb = Math.Round(Fu, 3)
        Project3D.RebarSteel(n).Ft(0) = Math.Round(Fu, 3)
        Project3D.RebarSteel(n).E = Project3D.RebarSteel(0).E
        TB.Efree = Project3D.RebarSteel(n).E
        TB.RebarMatIndex = n

    End Sub
    Public Sub PassToBeam(ByRef TB As Object)
        ' As with PassToTieback, the Object argument is converted to SteelBeam on the call.
        PassToBM(TB)
    End Sub

    ''' <summary>
    ''' Treats the anchor as a hollow circular section: both axes get the same I, S and Z, web and
    ''' flange thickness equal the wall thickness, flange width equals the diameter, and Type ends
    ''' as 1. No material is added; E comes from the first rebar steel.
    ''' </summary>
    Private Sub PassToBM(ByRef TB As SteelBeam)
        Dim AdjustmentRO As Integer = 0
        If Project3D.GeneralInfo.UnitSystem = 6 Then AdjustmentRO = 3

        TB.D = Dout
        TB.tP = 0.5 * (TB.D - Di)
        TB.Type = 0    'solid circular only for now
        TB.A = Anet
        TB.Ixx = Math.Round(PipeI(TB.D, TB.tP, Project3D.GeneralInfo.RoundIX + AdjustmentRO), 6 + AdjustmentRO)
        TB.Sxx = Math.Round(PipeSxx(TB.D, TB.tP, Project3D.GeneralInfo.RoundSX + AdjustmentRO), 6 + AdjustmentRO)
        TB.Zxx = Math.Round(PipeZ(TB.D, TB.tP, Project3D.GeneralInfo.RoundSX + AdjustmentRO), 6 + AdjustmentRO)
        TB.Iyy = TB.Ixx
        TB.Syy = TB.Sxx
        TB.Zyy = TB.Zxx
        TB.tw = TB.tP
        TB.tf = TB.tP
        TB.bf = TB.D
        ' Radius of gyration uses the rounded Ixx and the catalogue area Anet, not a computed pipe
        ' area, e.g. Ixx 8 and A 2 give 2; an Anet of zero gives an infinite or undefined radius.
        TB.rX = Math.Sqrt(TB.Ixx / TB.A)
        TB.rY = TB.rX
        TB.rT = TB.rX

        TB.J = Math.Round(PipeJ(TB.D, TB.tP, Project3D.GeneralInfo.RoundSX + AdjustmentRO), 6 + AdjustmentRO)
        TB.Name = MyName
        TB.DES = MyName
        TB.Section = MyName
        TB.Type = 1
        Dim Fu As Double
        Dim S1 As String = "Anchors typically use the ultimate tension strength for design." & vbNewLine
        S1 = S1 + "Select Yes to use the ultimate tensile strength " & Math.Round(Tult, 3) & Project3D.GeneralInfo.UnitF & vbNewLine
        S1 = S1 + "Select No to use the yield tensile strength " & Math.Round(Tyield, 3) & Project3D.GeneralInfo.UnitF & vbNewLine
        Dim answ = MsgBox(S1, MsgBoxStyle.YesNo, "Warning: Select design strength")
        If answ = MsgBoxResult.Yes Then
            TB.Fmax = Tult
            Fu = Fult
        Else
            TB.Fmax = Tyield
            Fu = Fy
        End If
        ' Computed once after the choice, from the first tieback's AllSTR; Fy then receives the
        ' stress matching that choice, ultimate or yield.
        TB.Fall = Math.Round(Project3D.Tiebacks(0).AllSTR * TB.Fmax, Project3D.GeneralInfo.RoundF)
        TB.Fy = Fu
        TB.E = Project3D.RebarSteel(0).E
    End Sub


    Private Sub InitFormLocale()
        MOD_Localization.InitFormLocale(Me)
    End Sub


End Class
End Namespace
