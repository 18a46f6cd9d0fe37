' Holds a project's identity, drawing extents and unit-system settings in one structure. It moves
' that structure between defaults, a printed page header, a delimited text record and an XML
' element. The two ResetProjectInfo overloads fill defaults: the one-argument form sets names,
' extents and a partial English label set, while the two-argument form rebuilds unit labels,
' conversion factors and rounding counts from a unit-system code. ProjectInfoToString and
' StringToProjectInfo are a matched writer and reader, so field order and delimiters must change
' in both together. The XML pair stores only identity, extents and UnitSystem, and the XML reader
' rebuilds the unit settings by calling the two-argument reset when it meets UnitSystem.
Option Explicit On
Imports System.Drawing.Printing

Namespace DEEPEX2014
Public Module MODprojectInfo

    ''' <summary>
    ''' Unit* fields hold display labels, Conv* fields hold multipliers and Round* fields hold
    ''' rounding counts, set together for each unit system by the two-argument ResetProjectInfo; the
    ''' text record carries identity, extents, UnitSystem and five unit labels, and XML carries
    ''' fewer.
    ''' </summary>
    Public Structure ProjectInformation
        Dim Name As String
        Dim Engineer As String
        Dim FileNumber As String
        ''' <summary>
        ''' Kept as text: assigning CDate(Today) stores the date's string form, and
        ''' StringToProjectInfo reads it back as the raw line.
        ''' </summary>
        Dim CalcDate As String
        Dim Description As String
        Dim Company As String
        ''' <summary>
        ''' The one-argument reset sets these four extents to -100 to 100 across and 0 to 200 up.
        ''' </summary>
        Dim Left As Double
        Dim Right As Double
        Dim Top As Double
        Dim Bottom As Double
        Dim UnitL As String
        Dim UnitF As String
        Dim UnitS As String
        Dim UnitD As String
        Dim UnitDS As String
        Dim UnitC As String
        Dim UnitMM As String
        ''' <summary>
        ''' Selector 1 to 6 read by the two-argument ResetProjectInfo; any other value leaves the
        ''' labels and factors as they were.
        ''' </summary>
        Dim UnitSystem As Integer
        Dim UnitA As String
        Dim UnitSxx As String
        Dim UnitI As String
        Dim UnitgMat As String
        Dim UnitE As String
        Dim UnitFy As String
        Dim UnitWL As String
        Dim UnitWDL As String
        Dim UnitFSUB As String
        Dim UnitQ As String
        Dim UnitM As String
        Dim ConvE As Double
        Dim ConvAE As Double
        Dim ConvEA As Double
        Dim ConvG As Double
        Dim ConvC As Double
        Dim ConvDX As Double
        Dim ConvDC As Double
        Dim ConvLD As Double
        Dim ConvEL As Double
        Dim ConvWLtoF As Double
        Dim ConvFY As Double
        Dim ConvFSUB As Double
        Dim RoundA As Integer
        Dim RoundIX As Integer
        Dim RoundSX As Integer
        Dim RoundDX As Integer
        Dim RoundF As Integer
        Dim RoundM As Integer
        Dim UnitTemperature As String
        Dim NumberPrecision As Integer 'precision mode the slope searches run with (Mod_Precision.SetPrecisionMode)
    End Structure

    ''' <summary>
    ''' Sets identity text, extents and part of the English unit set; it does not set the conversion
    ''' factors, UnitC, UnitE and several other labels, so the two-argument overload with code 1 is
    ''' needed when those are used.
    ''' </summary>
    Public Sub ResetProjectInfo(ByRef MyI As ProjectInformation)
        MyI.Name = "My Project"
        MyI.FileNumber = "1"
        MyI.Engineer = "Engineer"
        MyI.CalcDate = CDate(Today)
        MyI.Description = "Steel-Beam Project"
        MyI.Company = "My Company"
        MyI.Left = -100.0#
        MyI.Right = 100.0#
        MyI.Top = 200.0#
        MyI.Bottom = 0.0#
        MyI.UnitD = "in"
        MyI.UnitDS = "pcf"
        MyI.UnitF = "k"
        MyI.UnitL = "ft"
        MyI.UnitS = "ksf"
        MyI.UnitFy = "ksi"
        MyI.UnitSystem = 1
        MyI.RoundA = 2
        MyI.RoundDX = 3
        MyI.RoundSX = 2
        MyI.RoundIX = 2
    End Sub
 
    ''' <summary>
    ''' Picks labels, factors and rounding counts for unit system MyU; code 6, beyond the list
    ''' below, is a kN system that keeps every length in metres. UnitMM and the Celsius label are
    ''' set first for every code, so an out-of-range code changes only those two fields.
    ''' </summary>
    Public Sub ResetProjectInfo(ByRef MyI As ProjectInformation, ByRef MyU As Integer)
        MyI.UnitMM = "mm"
        MyI.UnitTemperature = "C"
        Select Case MyU ' system 1=english, 2=Metric(kN,cm), 3=Metric(N, mm), 4=Metric(T, cm), 5=MetricMKS(kg, cm)
            Case 1
                MyI.UnitD = "in"
                MyI.UnitDS = "pcf"
                MyI.UnitF = "k"
                MyI.UnitL = "ft"
                MyI.UnitS = "ksf"
                MyI.UnitC = "psf"
                ' Overrides the Celsius default set before the Select.
                MyI.UnitTemperature = "F"
                MyI.UnitA = "in^2"
                MyI.UnitE = "ksi"
                MyI.UnitgMat = "kcf"
                MyI.UnitI = "in4"
                MyI.UnitSxx = "in3"
                MyI.UnitFy = "ksi"
                MyI.UnitWL = "klf"
                MyI.UnitWDL = "plf"
                MyI.UnitQ = "psi"
                MyI.UnitM = "k-ft"
                MyI.UnitFSUB = "pci"
                MyI.UnitSystem = 1
                MyI.ConvE = 1.0#
                MyI.ConvAE = 1.0#
                MyI.ConvG = 0.001
                MyI.ConvC = 0.001
                ' Example: ConvDX and ConvDC are 1/12, about 0.0833, ConvLD is its inverse 12, and
                ' ConvEL is 12 × 12 = 144.
                MyI.ConvDX = (1.0# / 12)
                MyI.ConvDC = (1.0# / 12)
                MyI.ConvLD = 12.0#
                MyI.ConvEA = 1.0#
                MyI.ConvEL = 12.0# * 12.0#
                MyI.ConvWLtoF = 0.001
                MyI.RoundA = 2
                MyI.RoundDX = 3
                MyI.RoundSX = 2
                MyI.RoundIX = 2
                MyI.RoundF = 2
                MyI.RoundM = 2
                MyI.ConvFY = 1.0#
                MyI.ConvFSUB = 1.728
            Case 2
                MyI.UnitD = "cm"
                MyI.UnitDS = "kN/m3"
                MyI.UnitF = "kN"
                MyI.UnitL = "m"
                MyI.UnitS = "kPa"
                MyI.UnitC = "kPa"
                MyI.UnitA = "cm2"
                MyI.UnitE = "MPa"
                MyI.UnitgMat = "kN/m3"
                MyI.UnitI = "cm4"
                MyI.UnitSxx = "cm3"
                MyI.UnitFy = "MPa"
                MyI.UnitWL = "kN/m"
                ' UnitWDL copies UnitWL, so this line must stay after UnitWL is set; only in case
                ' 1 do the two labels differ (klf against plf).
                MyI.UnitWDL = MyI.UnitWL
                MyI.UnitQ = "kPa"
                MyI.UnitM = "kN-m"
                MyI.UnitSystem = 2
                MyI.ConvE = 1000.0#
                MyI.ConvAE = 0.0001
                MyI.ConvG = 1.0#
                MyI.ConvC = 1.0#
                MyI.ConvDX = 0.01
                MyI.ConvDC = 0.001
                MyI.ConvLD = 100.0#
                MyI.ConvEA = 10000.0!
                MyI.ConvEL = 1.0#
                ' Derived from ConvE and ConvLD set just above, so it must follow them: here 1000
                ' / 100^2 = 0.1. Placed earlier, it would use the factors left over from the
                ' previous unit system.
                MyI.ConvFY = MyI.ConvE / (MyI.ConvLD ^ 2)
                MyI.ConvWLtoF = 1.0#
                MyI.RoundA = 2
                MyI.RoundDX = 3
                MyI.RoundSX = 2
                MyI.RoundIX = 2
                MyI.RoundF = 1
                MyI.RoundM = 1
                MyI.ConvFSUB = 1.0#
                ' Built from the force and length labels, giving kN/m3 here, so it must follow
                ' their assignments.
                MyI.UnitFSUB = MyI.UnitF & "/" & MyI.UnitL & "3"
            Case 3
                MyI.UnitD = "mm"
                MyI.UnitDS = "N/m3"
                MyI.UnitF = "N"
                MyI.UnitL = "m"
                MyI.UnitS = "Pa"
                MyI.UnitC = "Pa"
                MyI.UnitA = "mm2"
                MyI.UnitE = "N/mm2"
                MyI.UnitgMat = "N/m3"
                MyI.UnitI = "mm4"
                MyI.UnitSxx = "mm3"
                MyI.UnitFy = "N/mm2"
                MyI.UnitWL = "N/m"
                MyI.UnitWDL = MyI.UnitWL
                MyI.UnitQ = "N/m2"
                MyI.UnitM = "N-m"
                MyI.UnitSystem = 3
                MyI.ConvE = 1.0#
                MyI.ConvAE = 1.0#
                MyI.ConvG = 1.0#
                MyI.ConvC = 1.0#
                MyI.ConvDX = 0.001
                MyI.ConvDC = 0.001
                MyI.ConvLD = 1000.0#
                MyI.ConvEA = 1.0#
                MyI.ConvFY = 1.0#
                ' 1000^2 = 1,000,000.
                MyI.ConvEL = CDbl(1000) ^ 2
                MyI.ConvWLtoF = 1.0#
                MyI.RoundA = 2
                MyI.RoundDX = 3
                MyI.RoundSX = 2
                MyI.RoundIX = 2
                MyI.RoundF = 1
                MyI.RoundM = 1
                MyI.ConvFSUB = 1.0#
                MyI.UnitFSUB = MyI.UnitF & "/" & MyI.UnitL & "3"
            Case 4
                MyI.UnitD = "cm"
                MyI.UnitDS = "T/m3"
                MyI.UnitF = "T"
                MyI.UnitL = "m"
                MyI.UnitS = "T/m2"
                MyI.UnitC = "T/m2"
                MyI.UnitA = "cm2"
                MyI.UnitE = "T/m2"
                MyI.UnitgMat = "T/m3"
                MyI.UnitI = "cm4"
                MyI.UnitSxx = "cm3"
                MyI.UnitFy = "T/m2"
                MyI.UnitWL = "T/m"
                MyI.UnitWDL = MyI.UnitWL
                MyI.UnitQ = "T/m2"
                MyI.UnitM = "T-m"
                MyI.UnitSystem = 4
                MyI.ConvE = 1.0#
                MyI.ConvAE = 0.0001
                MyI.ConvG = 1.0#
                MyI.ConvC = 1.0#
                MyI.ConvDX = 0.01
                MyI.ConvDC = 0.001
                MyI.ConvLD = 100.0#
                MyI.ConvEA = 10000.0!
                ' With this case's ConvE of 1 and ConvLD of 100, this gives 1 / 10000 = 0.0001.
                MyI.ConvFY = MyI.ConvE / (MyI.ConvLD ^ 2)
                MyI.ConvEL = 1.0#
                MyI.ConvWLtoF = 1.0#
                MyI.RoundA = 2
                MyI.RoundDX = 3
                MyI.RoundSX = 2
                MyI.RoundIX = 2
                MyI.RoundF = 2
                MyI.RoundM = 3
                MyI.ConvFSUB = 1.0#
                MyI.UnitFSUB = MyI.UnitF & "/" & MyI.UnitL & "3"
            Case 5
                MyI.UnitD = "cm"
                MyI.UnitDS = "kg/m3"
                MyI.UnitF = "kg"
                MyI.UnitL = "m"
                MyI.UnitS = "kg/m2"
                MyI.UnitC = "kg/m2"
                MyI.UnitA = "cm2"
                MyI.UnitE = "kg/cm2"
                MyI.UnitgMat = "kg/m3"
                MyI.UnitI = "cm4"
                MyI.UnitSxx = "cm3"
                MyI.UnitFy = "kg/cm2"
                MyI.UnitWL = "kg/m"
                MyI.UnitWDL = MyI.UnitWL
                MyI.UnitQ = "kg/cm2"
                MyI.UnitM = "kg-m"
                MyI.UnitSystem = 5
                MyI.ConvE = 1.0#
                MyI.ConvAE = 1.0#
                MyI.ConvG = 1.0#
                MyI.ConvC = 1.0#
                MyI.ConvDX = 0.01
                MyI.ConvDC = 0.001
                MyI.ConvLD = 100.0#
                MyI.ConvEA = 1.0#
                ' 100^4 / 10000 = 10000.
                MyI.ConvEL = (100.0# ^ 4) / 10000.0#
                MyI.ConvFY = 1.0#
                MyI.ConvWLtoF = 1.0#
                MyI.RoundA = 2
                MyI.RoundDX = 3
                MyI.RoundSX = 2
                MyI.RoundIX = 2
                MyI.RoundF = 1
                MyI.RoundM = 1
                MyI.ConvFSUB = 1.0#
                MyI.UnitFSUB = MyI.UnitF & "/" & MyI.UnitL & "3"
            Case 6
                MyI.UnitD = "m"
                MyI.UnitDS = "kN/m3"
                MyI.UnitF = "kN"
                MyI.UnitL = "m"
                MyI.UnitS = "kPa"
                MyI.UnitC = "kPa"
                MyI.UnitA = "m2"
                MyI.UnitE = "MPa"
                MyI.UnitgMat = "kN/m3"
                MyI.UnitI = "m4"
                MyI.UnitSxx = "m3"
                MyI.UnitFy = "MPa"
                MyI.UnitWL = "kN/m"
                MyI.UnitWDL = MyI.UnitWL
                MyI.UnitQ = "kPa"
                MyI.UnitM = "kN-m"
                MyI.UnitSystem = 6
                MyI.ConvE = 1000.0#
                MyI.ConvAE = 1.0#
                MyI.ConvG = 1.0#
                MyI.ConvC = 1.0#
                MyI.ConvDX = 1.0#
                MyI.ConvDC = 1.0#
                MyI.ConvLD = 1.0#
                MyI.ConvEA = 1.0#
                MyI.ConvEL = 1.0#
                ' With ConvLD at 1 this reduces to ConvE, so ConvFY is 1000.
                MyI.ConvFY = MyI.ConvE / (MyI.ConvLD ^ 2)
                MyI.ConvWLtoF = 1.0#
                MyI.RoundA = 7
                MyI.RoundDX = 6
                MyI.RoundSX = 10
                MyI.RoundIX = 10
                MyI.RoundF = 1
                MyI.RoundM = 1
                MyI.ConvFSUB = 1.0#
                MyI.UnitFSUB = MyI.UnitF & "/" & MyI.UnitL & "3"
        End Select
    End Sub
    ''' <summary>
    ''' Draws a header at (MyXo, MyYo) on ev.Graphics: the company name, a right-hand column of
    ''' page, date and file number, then two lines each boxed in a 700 by 25 rectangle. The first
    ''' boxed line holds the project and design section, and the second holds the preparer. It
    ''' returns the vertical space used so the caller can start its body below. The design section
    ''' comes from P3.DesignSections at index nDesignSection, which must be in range.
    ''' </summary>
    Public Function PrintHeader(ByVal MyI As ProjectInformation, ByVal MyXo As Integer, ByVal MyYo As Integer, ByRef ev As PrintPageEventArgs, ByVal MyPGN As Integer, ByRef P3 As MOD_3D_Project.Project3D_Deep) As Integer
        Dim myFont As Font
        Dim MyYin As Double, MyXin As Double
        Dim MyX As Single, myY As Single
        Dim myW As Single, myH As Single
        Dim linePen As Pen
        Dim fillBrush As SolidBrush

        MyYin = MyYo
        MyXin = MyXo
        linePen = New Pen(Color.Black)
        fillBrush = New SolidBrush(Color.Black)
        linePen.Width = 1.0#
        myFont = New Font("Times New Roman", 18, FontStyle.Bold)
        ev.Graphics.DrawString(MyI.Company, myFont, fillBrush, MyXin, MyYin)
        ' Each Font is disposed before it is replaced; the last font, the pen and the brush are
        ' disposed at the end.
        myFont.Dispose()
        myFont = New Font("Times New Roman", 10, FontStyle.Bold)
        ' The right-hand column sits at a fixed x of 600 whatever MyXo is.
        ev.Graphics.DrawString("Page: " & MyPGN, myFont, fillBrush, 600, MyYin)
        MyYin = MyYin + 14
        ' Prints the current day, not MyI.CalcDate.
        ev.Graphics.DrawString("Date: " & Today, myFont, fillBrush, 600, MyYin)
        ev.Graphics.DrawString("File: " & MyI.FileNumber, myFont, fillBrush, 600, MyYin + 14)
        MyYin = MyYin + 40
        ev.Graphics.DrawString("Project: " & MyI.Name & ", Design Section: " & P3.DesignSections(nDesignSection).Name, myFont, fillBrush, MyXin + 5, MyYin)
        myX = MyXin
        ' The box starts 2 units above the text so the 25-high outline surrounds the line.
        myY = MyYin - 2
        myW = 700
        myH = 25
        ev.Graphics.DrawRectangle(linePen, myX, myY, myW, myH)
        MyYin += 30
        ev.Graphics.DrawString("Prepared by: " & MyI.Engineer, myFont, fillBrush, MyXin + 5, MyYin)
        myX = MyXin
        myY = MyYin - 2
        myW = 700
        myH = 25
        ev.Graphics.DrawRectangle(linePen, myX, myY, myW, myH)

        MyYin += 35
        myY = MyYin
        MyYin = MyYin + 10
        ' The steps are fixed, so the height is always 14 + 40 + 30 + 35 + 10 = 129 whatever the
        ' inputs.
        PrintHeader = CInt(MyYin - MyYo)
        myFont.Dispose()
        linePen.Dispose()
        fillBrush.Dispose()
    End Function
    ''' <summary>
    ''' Appends one record to e. It writes six text lines (Name, FileNumber, Engineer, Description,
    ''' Company, CalcDate), then one line with Left, Right, Top and Bottom each followed by DIVS,
    ''' then UnitSystem, UnitD, UnitDS, UnitF and UnitL joined by DIVS, with UnitS ending the line.
    ''' P is ByRef, so the clean-up below also changes the caller's structure.
    ''' </summary>
    Public Sub ProjectInfoToString(ByRef e As String, ByRef P As ProjectInformation, ByRef DIVS As String)
        ' Line breaks in Description become spaces so it stays on one line and does not shift
        ' later fields when read back; null fields become a single space so the Replace calls have
        ' a string to act on.
        If P.Description Is Nothing = True Then
            P.Description = " "
        Else
            P.Description = P.Description.Replace(vbCrLf, " ")
            P.Description = P.Description.Replace("~", " ")
        End If
        If P.Engineer Is Nothing = True Then P.Engineer = " "
        If P.FileNumber Is Nothing = True Then P.FileNumber = " "
        If P.Company Is Nothing = True Then P.Company = " "
        If P.Name Is Nothing = True Then P.Name = " "
        P.Engineer = P.Engineer.Replace("~", " ")
        P.FileNumber = P.FileNumber.Replace("~", " ")
        P.Company = P.Company.Replace("~", " ")
        P.Name = P.Name.Replace("~", " ")
        e = e & P.Name & vbCrLf
        e = e & P.FileNumber & vbCrLf
        e = e & P.Engineer & vbCrLf
        e = e & P.Description & vbCrLf
        e = e & P.Company & vbCrLf
        ' CalcDate.ToString throws when CalcDate is Nothing; the fallback stores today's date in P
        ' and writes that instead.
        Try
            e = e & P.CalcDate.ToString & vbCrLf
        Catch ex As Exception
            P.CalcDate = CDate(Today)
            e = e & P.CalcDate.ToString & vbCrLf
        End Try
        ' No vbCrLf follows Bottom, so the extents and the unit fields share one line.
        e = e & P.Left & DIVS &
                P.Right & DIVS &
                P.Top & DIVS &
                P.Bottom & DIVS
        e = e & P.UnitSystem & DIVS _
        & P.UnitD & DIVS _
        & P.UnitDS & DIVS _
        & P.UnitF & DIVS _
        & P.UnitL & DIVS _
        & P.UnitS _
        & vbCrLf
    End Sub
    ''' <summary>
    ''' Reads a record written by ProjectInfoToString from e, starting at index nST. It returns the
    ''' index just past the record's final vbCrLf, where the next data begins. The cursor nLEN moves
    ''' by each value's length plus the delimiter width, 2 for vbCrLf and 1 for DIVS, so DIVS must
    ''' be one character. Example: from nST 0 with Name "My Project", nLEN becomes 0 + 10 + 2 = 12,
    ''' the start of the FileNumber line.
    ''' </summary>
    Public Function StringToProjectInfo(ByRef e As String, ByVal nST As Integer, ByRef P As ProjectInformation, ByRef DIVS As String) As Integer
        Dim nLEN As Integer
        Dim nL As Integer
        Dim MyTem As String
        ' nL, the last valid index, is passed to every read as the upper bound.
        nL = e.Length - 1
        nLEN = nST

        P.Name = ModMain.GetTextToChar(e, nLEN, nL, vbCrLf, True) ' name
        MyTem = P.Name.ToString
        nLEN = nLEN + MyTem.Length + 2
        P.FileNumber = ModMain.GetTextToChar(e, nLEN, nL, vbCrLf, True)
        MyTem = P.FileNumber.ToString
        nLEN = nLEN + MyTem.Length + 2
        P.Engineer = ModMain.GetTextToChar(e, nLEN, nL, vbCrLf, True)
        MyTem = P.Engineer.ToString
        nLEN = nLEN + MyTem.Length + 2
        P.Description = ModMain.GetTextToChar(e, nLEN, nL, vbCrLf, True)
        MyTem = P.Description.ToString
        nLEN = nLEN + MyTem.Length + 2
        P.Company = ModMain.GetTextToChar(e, nLEN, nL, vbCrLf, True)
        MyTem = P.Company.ToString
        nLEN = nLEN + MyTem.Length + 2
        MyTem = ModMain.GetTextToChar(e, nLEN, nL, vbCrLf, True)
        P.CalcDate = MyTem
        nLEN = nLEN + MyTem.Length + 2

        ' Numeric fields advance by the length of the parsed value's ToString, so the stored text
        ' must match what Double.ToString gives, as ProjectInfoToString writes it. For example,
        ' "-100" parses to -100, re-formats to four characters and moves nLEN by 5. CDbl throws if
        ' the text is not numeric.
        P.Left = CDbl(ModMain.GetTextToChar(e, nLEN, nL, DIVS, True))
        MyTem = P.Left.ToString
        nLEN = nLEN + MyTem.Length + 1

        P.Right = CDbl(ModMain.GetTextToChar(e, nLEN, nL, DIVS, True))
        MyTem = P.Right.ToString
        nLEN = nLEN + MyTem.Length + 1

        P.Top = CDbl(ModMain.GetTextToChar(e, nLEN, nL, DIVS, True))
        MyTem = P.Top.ToString
        nLEN = nLEN + MyTem.Length + 1

        P.Bottom = CDbl(ModMain.GetTextToChar(e, nLEN, nL, DIVS, True))
        MyTem = P.Bottom.ToString
        nLEN = nLEN + MyTem.Length + 1

        ' Only the code is stored; conversion factors are not rebuilt here, unlike
        ' ProjectInfoFromXML, which calls the two-argument ResetProjectInfo.
        P.UnitSystem = CInt(ModMain.GetTextToChar(e, nLEN, nL, DIVS, True))
        MyTem = P.UnitSystem.ToString
        nLEN = nLEN + MyTem.Length + 1

        P.UnitD = ModMain.GetTextToChar(e, nLEN, nL, DIVS, True)
        MyTem = P.UnitD.ToString
        nLEN = nLEN + MyTem.Length + 1

        P.UnitDS = ModMain.GetTextToChar(e, nLEN, nL, DIVS, True)
        MyTem = P.UnitDS.ToString
        nLEN = nLEN + MyTem.Length + 1

        P.UnitF = ModMain.GetTextToChar(e, nLEN, nL, DIVS, True)
        MyTem = P.UnitF.ToString
        nLEN = nLEN + MyTem.Length + 1

        P.UnitL = ModMain.GetTextToChar(e, nLEN, nL, DIVS, True)
        MyTem = P.UnitL.ToString
        nLEN = nLEN + MyTem.Length + 1

        ' The last field ends at vbCrLf, so this final step adds 2.
        P.UnitS = ModMain.GetTextToChar(e, nLEN, nL, vbCrLf, True)
        MyTem = P.UnitS.ToString
        nLEN = nLEN + MyTem.Length + 2
        StringToProjectInfo = nLEN
    End Function
    ''' <summary>
    ''' Writes a GENNAME element with attribute ID and one child each for the identity fields, the
    ''' extents and UnitSystem, converting numbers to text implicitly. Unit labels and factors are
    ''' not written; ProjectInfoFromXML rebuilds them from UnitSystem.
    ''' </summary>
    Public Sub ProjectInfoToXML(ByRef X As System.Xml.XmlWriter,
                               ByRef MyI As ProjectInformation, ByVal ID As String, Optional ByVal GENNAME As String = "ProjectInfo")
        X.WriteStartElement(GENNAME)
        X.WriteAttributeString("ID", ID)
        X.WriteElementString("Name", MyI.Name)
        X.WriteElementString("Engineer", MyI.Engineer)
        X.WriteElementString("FileNumber", MyI.FileNumber)
        X.WriteElementString("CalcDate", MyI.CalcDate)
        X.WriteElementString("Description", MyI.Description)
        X.WriteElementString("Company", MyI.Company)
        X.WriteElementString("Left", MyI.Left)
        X.WriteElementString("Right", MyI.Right)
        X.WriteElementString("Top", MyI.Top)
        X.WriteElementString("Bottom", MyI.Bottom)
        X.WriteElementString("UnitSystem", MyI.UnitSystem)
        X.WriteEndElement()
    End Sub
    ''' <summary>
    ''' Fills MyI from the child elements of xL by local name; unknown names are skipped, and fields
    ''' with no element keep their current values.
    ''' </summary>
    Public Sub ProjectInfoFromXML(ByRef xL As System.Xml.XmlNode,
                               ByRef MyI As ProjectInformation)
        ' A failing conversion, such as non-numeric text in Left, leaves that field unchanged and
        ' the loop goes on to the next child.
        On Error Resume Next
        For Each xL1 As System.Xml.XmlNode In xL.ChildNodes
            Select Case xL1.LocalName
                Case "Name"
                    MyI.Name = xL1.InnerText
                Case "Engineer"
                    MyI.Engineer = xL1.InnerText
                Case "FileNumber"
                    MyI.FileNumber = xL1.InnerText
                Case "CalcDate"
                    MyI.CalcDate = xL1.InnerText
                Case "Description"
                    MyI.Description = xL1.InnerText
                Case "Company"
                    MyI.Company = xL1.InnerText
                Case "Left"
                    MyI.Left = xL1.InnerText
                Case "Right"
                    MyI.Right = xL1.InnerText
                Case "Top"
                    MyI.Top = xL1.InnerText
                Case "Bottom"
                    MyI.Bottom = xL1.InnerText
                Case "UnitSystem"
                    MyI.UnitSystem = xL1.InnerText
                    ' Reapplies the unit labels, conversion factors and rounding counts for the
                    ' code just read. It leaves identity and extents alone, so where UnitSystem
                    ' sits among the other elements does not matter.
                    ResetProjectInfo(MyI, MyI.UnitSystem)
            End Select

        Next
    End Sub

End Module


End Namespace
