' Builds and maintains the reinforcing bar tables used in concrete design, plus helpers for
' concrete check results and rectangular and T-section properties. SetUpAllDefaultRebars fills one
' Rebar array in a fixed order: US bars first, then metric, US wires and GB bars, each appended
' after the current upper bound. Each entry carries a Standard code (1 US and wires, 2 metric, 5
' GB) and an IsMesh flag. Diameters and areas are scaled into the active unit system through
' UnitConvert. The filled array is then looked up by name or diameter, listed in combo boxes,
' written to text or XML and read back, and rescaled by ModifyUnits_Rebar.
Imports System.Xml

Namespace DEEPEX2014
Partial Public Module MOD_Concrete

    ''' <summary>
    ''' Public module-level arrays shared by every caller; they stay Nothing until something assigns
    ''' them.
    ''' </summary>
    Public Rebars() As Rebar
    Public ConcreteCodes() As ConcreteCode

    ''' <summary>
    ''' Zeroes every ratio and capacity so the structure can start a fresh envelope.
    ''' </summary>
    Public Sub Reset_ConcreteCheckResults(ByRef C As Concrete_Check)
        With C
            .StressCheck = 0#
            .StressCheckM = 0#
            .StressCheckV = 0#
            .StressCheckVX = 0#
            .FIC = 0#
            .FIS = 0#
            .Pcap = 0#
            .McapXtop = 0#
            .McapXbot = 0#
            .McapYtop = 0#
            .McapYbot = 0#
            .VcapX = 0#
            .VcapY = 0#
        End With
    End Sub

    ''' <summary>
    ''' Folds C2 into C1 by keeping the larger of each stress ratio and of FIC and FIS. The capacity
    ''' fields (Pcap, Mcap*, Vcap*) are left as C1 holds them. Starting from a reset C1, repeated
    ''' calls keep the worst value seen; any negative ratio is lost against the reset zero.
    ''' </summary>
    Public Sub ConcreteCheck_PassMaxChecksToC1(ByRef C1 As Concrete_Check, ByRef C2 As Concrete_Check)
        With C1
            .StressCheck = Math.Max(.StressCheck, C2.StressCheck)
            .StressCheckM = Math.Max(.StressCheckM, C2.StressCheckM)
            .StressCheckV = Math.Max(.StressCheckV, C2.StressCheckV)
            .StressCheckVX = Math.Max(.StressCheckVX, C2.StressCheckVX)
            .FIC = Math.Max(.FIC, C2.FIC)
            .FIS = Math.Max(.FIS, C2.FIS)
        End With
    End Sub


    Public Sub SetUpAllDefaultRebars(ByRef R() As Rebar, ByRef MyI As ProjectInformation)
        SetUpAllDefaultRebars(R, MyI.UnitSystem)
    End Sub

    ''' <summary>
    ''' Order matters: SetUpUSrebars resizes R to exactly 15 entries, and the later calls append
    ''' after R's upper bound. The metric and GB routines read that bound without a Nothing check,
    ''' so R must already hold entries when they run. Strand and prestressed defaults are reset for
    ''' the same unit system.
    ''' </summary>
    Public Sub SetUpAllDefaultRebars(ByRef R() As Rebar, ByRef MyU As Integer)
        SetUpUSrebars(R, MyU)
        SetUpMETRICrebars(R, MyU)
        SetUpUsWires(R, MyU)
        SetUpChineseRebars(R, MyU)

        Dim S As New SteelStrand
        S.SetDefaultStrands(SteelStrands, MyU)

        PrestressedReinforcement.SetDefault(MyU)

    End Sub


    Public Sub SetUpUSrebars(ByRef R() As Rebar, ByRef MyU As Integer)
        ' Without this resize, R would keep whatever length it had. ReDim Preserve sets it to
        ' indices 0..14, dropping any extra entries.
        ReDim Preserve R(14)

        R(0).Name = "#3"
        R(1).Name = "#4"
        R(2).Name = "#5"
        R(3).Name = "#6"
        R(4).Name = "#7"
        R(5).Name = "#8"
        R(6).Name = "#9"
        R(7).Name = "#10"
        R(8).Name = "#11"
        R(9).Name = "#14"
        R(10).Name = "#18"
        R(11).Name = "#20"
        R(12).Name = "#24"
        R(13).Name = "#28"
        R(14).Name = "#32"

        R(0).Ast = 0.11
        R(1).Ast = 0.2
        R(2).Ast = 0.31
        R(3).Ast = 0.44
        R(4).Ast = 0.6
        R(5).Ast = 0.79
        R(6).Ast = 1.0
        R(7).Ast = 1.27
        R(8).Ast = 1.56
        R(9).Ast = 2.25
        R(10).Ast = 4.0
        R(11).Ast = 4.91
        R(12).Ast = 6.82
        R(13).Ast = 9.61
        R(14).Ast = 12.56

        R(0).D = 0.375
        R(1).D = 0.5
        R(2).D = 0.625
        R(3).D = 0.75
        R(4).D = 0.875
        R(5).D = 1.0
        R(6).D = 1.128
        R(7).D = 1.27
        R(8).D = 1.41
        R(9).D = 1.693
        R(10).D = 2.257
        R(11).D = 2.5
        R(12).D = 3.0
        R(13).D = 3.5
        R(14).D = 4.0

        Dim I As Integer
        ' The tabulated values are in UnitConvert(0)'s system. Diameter scales by the Dx ratio to
        ' system MyU-1 and area by that ratio squared, e.g. a ratio of 2 turns Ast 0.2 into 0.8.
        For I = 0 To R.GetUpperBound(0)
            R(I).D *= (UnitConvert(0).Dx / UnitConvert(MyU - 1).Dx)
            R(I).Ast *= (UnitConvert(0).Dx / UnitConvert(MyU - 1).Dx) ^ 2
            R(I).Standard = 1
            R(I).IsMesh = False

        Next I
        I = I
    End Sub


    ''' <summary>
    ''' Appends 19 metric bars named with GREEK_PHI: 6 to 24 in steps of 2, then 25, then 26 to 40
    ''' in steps of 2. The 25 entry sits between the two loops.
    ''' </summary>
    Public Sub SetUpMETRICrebars(ByRef R() As Rebar, MyU As Integer)
        Dim rprec = 3
        Dim aprec = 3

        ' Unit system 6 keeps six decimals instead of three.
        If MyU = 6 Then
            rprec = 6
            aprec = 6

        End If

        Dim NofR = 19

        Dim I, t, T2 As Integer
        Dim d As Double

        t = R.GetUpperBound(0)

        ' Nineteen slots: ten from the first loop, one for 25 and eight from the second loop.
        ReDim Preserve R(t + NofR)

        For I = 0 To 9
            T2 = t + I + 1
            d = 6 + I * 2

            R(T2).Name = Mod_Math.GREEK_PHI & CStr(Math.Round(d, 0))
            ' d is in millimetres. Unit system 1 divides by 25.4 to get inches. Any other system
            ' takes centimetres (d/10) and scales them from UnitConvert(1) to system MyU-1.
            If MyU = 1 Then
                R(T2).D = d / 25.4

            Else
                R(T2).D = d / 10.0#
                R(T2).D *= (UnitConvert(1).Dx / UnitConvert(MyU - 1).Dx)

            End If

            ' Area comes from the unrounded diameter and only D is rounded afterwards. E.g. d=12,
            ' MyU=1: D=0.47244…, Ast=π·0.47244²/4=0.17530, rounded to 0.175; D then becomes 0.472.
            R(T2).Ast = Math.Round(R(T2).D ^ 2 * Math.PI / 4, rprec)

            R(T2).D = Math.Round(R(T2).D, aprec)
            R(T2).Standard = 2
            R(T2).IsMesh = False

        Next I

        ' Index t+11, the slot right after the first loop's last entry (t+10).
        T2 += 1
        d = 25

        R(T2).Name = Mod_Math.GREEK_PHI & CStr(Math.Round(d, 0))
        If MyU = 1 Then
            R(T2).D = d / 25.4

        Else
            R(T2).D = d / 10.0#
            R(T2).D *= (UnitConvert(1).Dx / UnitConvert(MyU - 1).Dx)

        End If

        R(T2).Ast = Math.Round(R(T2).D ^ 2 * Math.PI / 4, rprec)

        ' Rounded to three places whatever MyU is.
        R(T2).D = Math.Round(R(T2).D, 3)
        R(T2).Standard = 2


        For I = 10 To 17
            ' The extra +1 skips past the 25 entry: I=10 (d=26) lands at t+12 and I=17 (d=40) at
            ' t+19, the last slot.
            T2 = t + I + 1 + 1
            d = 6 + I * 2

            R(T2).Name = Mod_Math.GREEK_PHI & CStr(Math.Round(d, 0))

            If MyU = 1 Then
                R(T2).D = d / 25.4

            Else
                R(T2).D = d / 10.0#
                R(T2).D *= (UnitConvert(1).Dx / UnitConvert(MyU - 1).Dx)

            End If

            R(T2).Ast = Math.Round(R(T2).D ^ 2 * Math.PI / 4, rprec)

            R(T2).D = Math.Round(R(T2).D, aprec)
            R(T2).Standard = 2

        Next I


    End Sub


    ''' <summary>
    ''' Appends the 17 diameters below as Standard 5 bars, converted and rounded the same way as the
    ''' metric set.
    ''' </summary>
    Public Sub SetUpChineseRebars(ByRef R() As Rebar, MyU As Integer)

        Dim D(16) As Double
        Dim rprec = 3
        Dim aprec = 3

        D(0) = 6
        D(1) = 6.5
        D(2) = 8
        D(3) = 8.2
        D(4) = 10
        D(5) = 12
        D(6) = 14
        D(7) = 16
        D(8) = 18
        D(9) = 20
        D(10) = 22
        D(11) = 25
        D(12) = 28
        D(13) = 32
        D(14) = 36
        D(15) = 40
        D(16) = 50

        If MyU = 6 Then
            rprec = 6
            aprec = 6

        End If


        Dim N As Integer = D.GetUpperBound(0)

        Dim IB As Integer = R.GetUpperBound(0)

        ReDim Preserve R(IB + N + 1)

        Dim I, T As Integer
        Dim MyD As Double

        For I = 0 To N
            T = IB + I + 1
            MyD = D(I)
            ' One-decimal rounding keeps names such as "GB-6.5" and "GB-8.2", while whole sizes
            ' print as "GB-6".
            R(T).Name = "GB-" & CStr(Math.Round(MyD, 1))

            If MyU = 1 Then
                R(T).D = MyD / 25.4

            Else
                R(T).D = MyD / 10.0#
                R(T).D *= (UnitConvert(1).Dx / UnitConvert(MyU - 1).Dx)

            End If

            R(T).Ast = Math.Round(R(T).D ^ 2 * Math.PI / 4, rprec)

            R(T).D = Math.Round(R(T).D, aprec)
            R(T).Standard = 5
            R(T).IsMesh = False

        Next I

    End Sub


    ''' <summary>
    ''' Appends 11 wires flagged as mesh. Unlike the other routines, it tolerates a Nothing array by
    ''' starting the index at -1.
    ''' </summary>
    Public Sub SetUpUsWires(ByRef R() As Rebar, ByRef MyU As Integer)
        Dim I As Integer = -1

        If Not R Is Nothing Then I = R.GetUpperBound(0)
        ReDim Preserve R(I + 11)

        I += 1

        R(I).Name = "W1.4"
        R(I).D = 0.135
        I += 1
        R(I).Name = "W2.0"
        R(I).D = 0.16
        I += 1
        R(I).Name = "W2.5"
        R(I).D = 0.178
        I += 1
        R(I).Name = "W2.9"
        R(I).D = 0.192
        I += 1
        R(I).Name = "W3.0"
        R(I).D = 0.198
        I += 1
        R(I).Name = "W3.5"
        R(I).D = 0.211
        I += 1
        R(I).Name = "W4.0"
        R(I).D = 0.225
        I += 1
        R(I).Name = "W4.5"
        R(I).D = 0.239
        I += 1
        R(I).Name = "W5.0"
        R(I).D = 0.252
        I += 1
        R(I).Name = "W5.5"
        R(I).D = 0.264
        I += 1
        R(I).Name = "W6.0"
        R(I).D = 0.276

        Dim N1 As Integer = I - 10
        Dim N2 As Integer = I

        For I = N1 To N2
            ' Area is computed from the tabulated diameter before any unit scaling, e.g. W2.0:
            ' π·0.16²/4=0.0201, rounded to 0.020. The later scale factor is then squared for area.
            R(I).Ast = Math.Round(Math.PI * R(I).D ^ 2 / 4, 3)
            R(I).Standard = 1

            R(I).D *= (UnitConvert(0).Dx / UnitConvert(MyU - 1).Dx)
            R(I).Ast *= (UnitConvert(0).Dx / UnitConvert(MyU - 1).Dx) ^ 2
            R(I).IsMesh = True

        Next I


    End Sub

    Public Sub SetUpDesignCodes()
        ' ReDim without Preserve discards any existing codes and leaves exactly two entries.
        ReDim Codes(1)

        With Codes(0)

            .Name = "ACI"
            .Edition = "2003"
            .IsForConcrete = True
            .IsForSteel = False
            .IsAllowable = False

            .Fb = 0.9
            .Fv = 0.65
            .Fa = 0.85
            .Ft = 0.85

        End With

        With Codes(1)

            .Name = "ASD 9th"
            .Edition = "1991"
            .IsForConcrete = False
            .IsForSteel = True
            .IsAllowable = True

            .Fb = 0.6
            .Fv = 0.4
            .Fa = 0.6
            .Ft = 0.6

        End With

    End Sub

    ''' <summary>
    ''' Returns the first entry whose name matches DES, ignoring case. With no match the function
    ''' returns a default Rebar, which callers must be ready for.
    ''' </summary>
    Public Function RebarFrom(ByVal Source() As Rebar, DES As String) As Rebar

        Dim I, N1 As Integer
        DES = DES.ToUpper

        N1 = Source.GetUpperBound(0)

        For I = 0 To N1

            If (StrComp(DES, Source(I).Name, CompareMethod.Text) = 0) Then
                RebarFrom = Source(I)
                Exit Function

            End If
        Next I

        Exit Function

    End Function

    ''' <summary>
    ''' Picks the entry with the smallest diameter not below D. Differences are rounded to six
    ''' places, so near-equal sizes count as equal. E.g. diameters 0.5, 0.625 and 0.75 with D=0.6
    ''' give -0.1 (skipped), 0.025 and 0.15, so 0.625 wins. On ties the first entry is kept; with no
    ''' candidate a default Rebar is returned.
    ''' </summary>
    Public Function RebarFromDiameter(ByVal Source() As Rebar, D As Double) As Rebar

        Dim I, N As Integer
        Dim TOL As Double = 1000000.0#
        Dim R As Integer = -1
        Dim Recent As Double = TOL - D
        Dim RR As Double

        N = Source.GetUpperBound(0)

        For I = 0 To N
            RR = Math.Round(Source(I).D - D, 6)

            If RR < Recent And RR >= 0.0# Then
                Recent = RR
                R = I


            End If


        Next I

        If R >= 0 Then
            RebarFromDiameter = Source(R)
        Else
        End If


        Exit Function

    End Function

    ''' <summary>
    ''' Lists every entry (OptMesh 0) with no mesh filter.
    ''' </summary>
    Public Sub UploadARebarCBX(ByRef target As Object, Source() As Rebar, Standard As Integer) 'a ComboBox or a grid's combo box column: both hold Items
        UploadARebarCBXBase(target, Source, Standard, 0)

    End Sub

    ''' <summary>
    ''' Appends names to target.Items without clearing it first. OptMesh -1 skips mesh, 0 takes all,
    ''' 1 takes mesh only; any other value adds nothing. The four list-filling bodies are identical
    ''' apart from the target type, so a change must be made in each.
    ''' </summary>
    Public Sub UploadARebarCBX(ByRef target As ComboBox, Source() As Rebar, Standard As Integer, ByRef OptMesh As Integer)
        Dim i, N As Integer

        N = Source.GetUpperBound(0)

        Select Case OptMesh
            Case -1
                For i = 0 To N
                    If Standard = 0 Then
                        If Source(i).IsMesh = False Then target.Items.Add(Source(i).Name)

                    Else
                        ' Standard 0 means any standard. Other values except 5 are clamped to at
                        ' most 2, so 3 or 4 match metric bars. Standard is ByVal, so the caller's
                        ' value is untouched.
                        If Not Standard = 5 Then Standard = Math.Min(Standard, 2)

                        If Source(i).Standard = Standard And Source(i).IsMesh = False Then target.Items.Add(Source(i).Name)

                    End If
                Next i
            Case 0
                For i = 0 To N
                    If Standard = 0 Then
                        target.Items.Add(Source(i).Name)

                    Else
                        If Not Standard = 5 Then Standard = Math.Min(Standard, 2)

                        If Source(i).Standard = Standard Then target.Items.Add(Source(i).Name)

                    End If
                Next i
            Case 1
                For i = 0 To N
                    If Standard = 0 Then
                        If Source(i).IsMesh = True Then target.Items.Add(Source(i).Name)

                    Else
                        ' In the mesh-only case 5 is clamped too, so Standard 5 selects Standard 2
                        ' mesh entries.
                        Standard = Math.Min(Standard, 2)

                        If Source(i).Standard = Standard And Source(i).IsMesh = True Then target.Items.Add(Source(i).Name)

                    End If
                Next i

        End Select

    End Sub

    ''' <summary>
    ''' target is Object, so Items.Add is bound late and fails at run time if the object has no
    ''' Items collection.
    ''' </summary>
    Public Sub UploadARebarCBXBase(ByRef target As Object, Source() As Rebar, Standard As Integer, ByRef OptMesh As Integer)
        Dim i, N As Integer

        N = Source.GetUpperBound(0)

        Select Case OptMesh
            Case -1
                For i = 0 To N
                    If Standard = 0 Then
                        If Source(i).IsMesh = False Then target.Items.Add(Source(i).Name)

                    Else
                        If Not Standard = 5 Then Standard = Math.Min(Standard, 2)

                        If Source(i).Standard = Standard And Source(i).IsMesh = False Then target.Items.Add(Source(i).Name)

                    End If
                Next i
            Case 0
                For i = 0 To N
                    If Standard = 0 Then
                        target.Items.Add(Source(i).Name)

                    Else
                        If Not Standard = 5 Then Standard = Math.Min(Standard, 2)

                        If Source(i).Standard = Standard Then target.Items.Add(Source(i).Name)

                    End If
                Next i
            Case 1
                For i = 0 To N
                    If Standard = 0 Then
                        If Source(i).IsMesh = True Then target.Items.Add(Source(i).Name)

                    Else
                        Standard = Math.Min(Standard, 2)

                        If Source(i).Standard = Standard And Source(i).IsMesh = True Then target.Items.Add(Source(i).Name)

                    End If
                Next i

        End Select

    End Sub

    Public Sub UploadARebarCBX(ByRef target As Elegant.Ui.ComboBox, Source() As Rebar, Standard As Integer, ByRef OptMesh As Integer)
        Dim i, N As Integer

        N = Source.GetUpperBound(0)

        Select Case OptMesh
            Case -1
                For i = 0 To N
                    If Standard = 0 Then
                        If Source(i).IsMesh = False Then target.Items.Add(Source(i).Name)

                    Else
                        If Not Standard = 5 Then Standard = Math.Min(Standard, 2)

                        If Source(i).Standard = Standard And Source(i).IsMesh = False Then target.Items.Add(Source(i).Name)

                    End If
                Next i
            Case 0
                For i = 0 To N
                    If Standard = 0 Then
                        target.Items.Add(Source(i).Name)

                    Else
                        If Not Standard = 5 Then Standard = Math.Min(Standard, 2)

                        If Source(i).Standard = Standard Then target.Items.Add(Source(i).Name)

                    End If
                Next i
            Case 1
                For i = 0 To N
                    If Standard = 0 Then
                        If Source(i).IsMesh = True Then target.Items.Add(Source(i).Name)

                    Else
                        Standard = Math.Min(Standard, 2)

                        If Source(i).Standard = Standard And Source(i).IsMesh = True Then target.Items.Add(Source(i).Name)

                    End If
                Next i

        End Select

    End Sub

    Public Sub UploadARebarCBX(ByRef target As Object, Source() As Rebar, Standard As Integer, ByRef OptMesh As Integer)
        Dim i, N As Integer

        N = Source.GetUpperBound(0)

        Select Case OptMesh
            Case -1
                For i = 0 To N
                    If Standard = 0 Then
                        If Source(i).IsMesh = False Then target.Items.Add(Source(i).Name)

                    Else
                        If Not Standard = 5 Then Standard = Math.Min(Standard, 2)

                        If Source(i).Standard = Standard And Source(i).IsMesh = False Then target.Items.Add(Source(i).Name)

                    End If
                Next i
            Case 0
                For i = 0 To N
                    If Standard = 0 Then
                        target.Items.Add(Source(i).Name)

                    Else
                        If Not Standard = 5 Then Standard = Math.Min(Standard, 2)

                        If Source(i).Standard = Standard Then target.Items.Add(Source(i).Name)

                    End If
                Next i
            Case 1
                For i = 0 To N
                    If Standard = 0 Then
                        If Source(i).IsMesh = True Then target.Items.Add(Source(i).Name)

                    Else
                        Standard = Math.Min(Standard, 2)

                        If Source(i).Standard = Standard And Source(i).IsMesh = True Then target.Items.Add(Source(i).Name)

                    End If
                Next i

        End Select

    End Sub


    ''' <summary>
    ''' Writes Name, Standard, D and Ast separated by DIVS and ends with a newline, in the order
    ''' RebarFromString reads them. A blank name becomes a single space, which also changes the
    ''' caller's Rebar since R is ByRef.
    ''' </summary>
    Public Function RebarToString(ByRef R As Rebar, ByRef DIVS As String) As String

        If R.Name = "" Then R.Name = " "
        RebarToString = R.Name & DIVS & R.Standard & DIVS & R.D & DIVS & R.Ast & vbNewLine

    End Function

    ''' <summary>
    ''' N is passed ByRef to each GetTextToCharNew call, which carries the read position from one
    ''' field to the next.
    ''' </summary>
    Public Sub RebarFromString(ByRef E As String, ByRef R As Rebar, ByRef DIVS As String, ByRef N As Integer)
        ' E = new string  to process
        ' R = rebar to upload
        ' DIVS = character at end of number to process

        R.Name = GetTextToCharNew(E, N, DIVS)

        ' Replace changes every "D" (or "F") in the name, not just the leading one, e.g. "D12"
        ' becomes GREEK_PHI & "12".
        If R.Name.StartsWith("D") Then R.Name = R.Name.Replace("D", GREEK_PHI)
        If R.Name.StartsWith("F") Then R.Name = R.Name.Replace("F", GREEK_PHI)

        R.Standard = GetTextToCharNew(E, N, DIVS)
        R.D = GetTextToCharNew(E, N, DIVS)
        R.Ast = GetTextToCharNew(E, N)
        R.IsMesh = False

        ' Mesh status is not stored in the text, so it is inferred from the leading "W" of the
        ' wire names.
        If R.Name.StartsWith("W") Then R.IsMesh = True

    End Sub

    ''' <summary>
    ''' A Nothing array is left alone; otherwise each element is converted in place.
    ''' </summary>
    Public Sub ModifyUnits_Rebar(ByRef R() As Rebar, ByRef U As UnitConversion, ByRef DoRound As Boolean)
        If R Is Nothing Then Exit Sub

        Dim I As Integer

        Dim N As Integer = R.GetUpperBound(0)

        For I = 0 To N
            ModifyUnits_Rebar(R(I), U, DoRound)

        Next I
    End Sub

    ''' <summary>
    ''' Area and diameter use separate factors from U. Rounding keeps two more decimals than U.rA
    ''' for area and one more than U.rD for diameter, e.g. rD=2 rounds D to 3 places.
    ''' </summary>
    Public Sub ModifyUnits_Rebar(ByRef R As Rebar, ByRef U As UnitConversion, ByRef DoRound As Boolean)

        R.Ast *= U.A
        R.D *= U.D

        If DoRound Then
            R.Ast = Math.Round(R.Ast, U.rA + 2)
            R.D = Math.Round(R.D, U.rD + 1)
        End If

    End Sub


    ''' <summary>
    ''' Writes one element named GENNAME with an id attribute and four children. IsMesh is not
    ''' written; ReadRebarXML infers it.
    ''' </summary>
    Public Sub WriteRebarToXML(ByRef x As XmlWriter, ByRef id As String, ByRef R As Rebar, Optional GENNAME As String = "Rebar_steel")
        x.WriteStartElement(GENNAME)
        x.WriteAttributeString("id", id)
        x.WriteElementString("Name", R.Name)
        x.WriteElementString("Diameter", CStr(R.D))
        x.WriteElementString("Ast", CStr(R.Ast))
        x.WriteElementString("Standard", CStr(R.Standard))
        x.WriteEndElement()
    End Sub


    Public Sub ReadRebarXML(ByRef xL As XmlNode, ByRef R As Rebar)
        ' A child whose text fails to convert is skipped and that field keeps its earlier value;
        ' unknown child names are ignored.
        On Error Resume Next

        With R
            Dim x As XmlNode

            For Each x In xL.ChildNodes

                Select Case x.LocalName

                    Case "Name"
                        R.Name = x.InnerText

                    Case "Diameter"
                        R.D = CDbl(x.InnerText)

                    Case "Ast"
                        R.Ast = CDbl(x.InnerText)

                    Case "Standard"
                        R.Standard = CInt(x.InnerText)

                End Select

            Next

            ' IsMesh is not stored, so it is inferred from the wire naming, as in RebarFromString.
            R.IsMesh = R.Name.StartsWith("W")
        End With

    End Sub

    ''' <summary>
    ''' Second moment of area about the centroid, W·H³/12; e.g. W=2, H=3 gives 4.5.
    ''' </summary>
    Public Function I_rect(MyW As Double, MyH As Double) As Double
        Return 1.0# / 12.0# * MyW * MyH ^ 3
    End Function

    ''' <summary>
    ''' Flange area plus the web below it, e.g. B=10, Bw=4, Tf=2, D=8 gives 20+24=44.
    ''' </summary>
    Public Function A_Tbeam(B As Double, Bw As Double, Tf As Double, D As Double) As Double
        Return B * Tf + (D - Tf) * Bw
    End Function

    Public Function I_Tbeam(B As Double, Bw As Double, Tf As Double, D As Double) As Double
        ' Flange and web parts about the centroid of the whole section, measured from the top.
        Dim Af As Double = B * Tf
        Dim Aw As Double = (D - Tf) * Bw
        Dim yf As Double = Tf / 2.0#
        Dim yw As Double = Tf + (D - Tf) / 2.0#
        Dim yc As Double = (Af * yf + Aw * yw) / A_Tbeam(B, Bw, Tf, D)
        ' Parallel-axis sum of each part's own inertia plus area times offset squared. With B=10,
        ' Bw=4, Tf=2, D=8: yc=140/44=3.182, so the result is 6.667+20·2.182²+72+24·1.818² ≈ 253.2.
        Return I_rect(B, Tf) + Af * (yc - yf) ^ 2 + I_rect(Bw, D - Tf) + Aw * (yw - yc) ^ 2
    End Function

End Module
End Namespace
