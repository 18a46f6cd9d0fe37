' Builds and searches a catalogue of prestressing strands and wires, kept in the module-level
' SteelStrands list, each wrapping a Rebar whose diameter and area are sized in the project's unit
' system. SetDefaultStrands empties a list and refills it in a fixed order through SetStrandInch
' or SetStrandMM, which read nothing from ProjectInformation but UnitSystem. PopulateComboBox
' lists strand names filtered by standard code, and ReturnMatch maps a chosen name back to its
' entry, so names must stay distinct for lookups to work.
Namespace DEEPEX2014
Module MOD_Strands
    Public SteelStrands As New List(Of SteelStrand)
    ''' <summary>
    ''' Holds one strand: R carries its name, standard code, diameter and area, MultStandards lists
    ''' further standard codes it also belongs to, and AeffectPercent is the fraction of the full
    ''' circle area on the nominal diameter counted as steel.
    ''' </summary>
    Public Class SteelStrand
        Public R As Rebar
        Public MultStandards As New List(Of Integer) 'could have be tension or compression
        ''' <summary>
        ''' 0.767 holds only until a Set routine overwrites it with its Aeff argument; an unmatched
        ''' result from ReturnMatch keeps it.
        ''' </summary>
        Public AeffectPercent As Double = 0.767
        ''' <summary>
        ''' Only R is converted, as AeffectPercent is a plain ratio.
        ''' </summary>
        Public Sub ModifyUnits(ByRef U As UnitConversion, ByRef DoRound As Boolean)
            ModifyUnits_Rebar(R, U, DoRound)
        End Sub
        ''' <summary>
        ''' Suits callers that have only a unit system code, since UnitSystem is the only field the
        ''' setters read.
        ''' </summary>
        Public Sub SetDefaultStrands(ByRef S As List(Of SteelStrand), ByRef MyU As Integer)
            Dim MyI As New ProjectInformation
            MyI.UnitSystem = MyU
            SetDefaultStrands(S, MyI)
        End Sub
        Public Sub SetDefaultStrands(ByRef S As List(Of SteelStrand), ByRef MyI As ProjectInformation)
            ' S is ByRef, so a Nothing list is replaced by a new one the caller then sees; an
            ' existing list is emptied and its earlier entries are lost.
            If S Is Nothing Then S = New List(Of SteelStrand)
            S.Clear()
            ' This order fixes list positions: 0–1 inch strands, 2–3 metric, 4–14 the standard-5
            ' set, 15 entries in all.
            SetDefaultUSwires(S, MyI)
            SetDefaultMMwires(S, MyI)
            SetDefaultCNwires(S, MyI)
        End Sub
        Public Sub SetDefaultUSwires(ByRef S As List(Of SteelStrand), ByRef MyI As ProjectInformation)
            Dim Temp As New SteelStrand
            Temp.SetStrandInch(0.6, MyI, 0.76748)
            Temp.R.Standard = 1 'AASHTO
            S.Add(Temp)
            Temp = New SteelStrand
            Temp.SetStrandInch(0.5, MyI, 0.76748)
            Temp.R.Standard = 1 'AASHTO
            S.Add(Temp)
        End Sub
        Public Sub SetDefaultMMwires(ByRef S As List(Of SteelStrand), ByRef MyI As ProjectInformation)
            Dim Temp As New SteelStrand
            Temp.SetStrandMM(15.24, MyI, 0.76748)
            Temp.R.Standard = 2 'Australian
            ' Tags 3 and 4 make PopulateComboBox show this strand when either code is chosen,
            ' besides standard 2.
            Temp.MultStandards.Add(3) 'list all the multiple standards that are relevant to this one
            Temp.MultStandards.Add(4)
            S.Add(Temp)
            Temp = New SteelStrand
            Temp.SetStrandMM(12.7, MyI, 0.76748)
            Temp.R.Standard = 2 'Australian
            Temp.MultStandards.Add(3) 'list all the multiple standards that are relevant to this one
            Temp.MultStandards.Add(4)
            S.Add(Temp)
        End Sub
        ''' <summary>
        ''' Same two sizes as the overload above, under one caller-given code and with no extra
        ''' tags; SetDefaultStrands does not call it.
        ''' </summary>
        Public Sub SetDefaultMMwires(ByRef S As List(Of SteelStrand), ByRef MyI As ProjectInformation, ByVal MySTD As Integer)
            Dim Temp As New SteelStrand
            Temp.SetStrandMM(15.24, MyI, 0.76748)
            Temp.R.Standard = MySTD
            S.Add(Temp)
            Temp = New SteelStrand
            Temp.SetStrandMM(12.7, MyI, 0.76748)
            Temp.R.Standard = MySTD
            S.Add(Temp)
        End Sub
        Public Sub SetDefaultCNwires(ByRef S As List(Of SteelStrand), ByRef MyI As ProjectInformation)
            Dim Temp As New SteelStrand
            ' The prefix keeps names such as "1x7-12.7 mm" apart from the plain "12.7 mm" strand,
            ' which matters because ReturnMatch takes the first name match.
            Temp.SetStrandMM(9.5, MyI, 0.773114, "1x7-")
            Temp.R.Standard = 5 'Canadian
            S.Add(Temp)
            Temp = New SteelStrand
            Temp.SetStrandMM(12.7, MyI, 0.779148, "1x7-")
            Temp.R.Standard = 5 'Canadian
            S.Add(Temp)

            Temp = New SteelStrand
            Temp.SetStrandMM(15.2, MyI, 0.771527, "1x7-")
            Temp.R.Standard = 5 'Canadian
            S.Add(Temp)
            Temp = New SteelStrand
            Temp.SetStrandMM(17.8, MyI, 0.767544, "1x7-")
            Temp.R.Standard = 5 'Canadian
            S.Add(Temp)
            Temp = New SteelStrand
            Temp.SetStrandMM(21.6, MyI, 0.777763, "1x7-")
            Temp.R.Standard = 5 'Canadian
            S.Add(Temp)

            Temp = New SteelStrand
            ' The 1x3 strands use factors near 0.65, against about 0.77 for the 1x7 strands above.
            Temp.SetStrandMM(8.6, MyI, 0.649015, "1x3-")
            Temp.R.Standard = 5 'Canadian
            S.Add(Temp)
            Temp = New SteelStrand
            Temp.SetStrandMM(10.8, MyI, 0.642951, "1x3-")
            Temp.R.Standard = 5 'Canadian
            S.Add(Temp)
            Temp = New SteelStrand
            Temp.SetStrandMM(12.9, MyI, 0.648823, "1x3-")
            Temp.R.Standard = 5 'Canadian
            S.Add(Temp)

            Temp = New SteelStrand
            ' Aeff 1.0 makes Ast the full circle area of the diameter.
            Temp.SetStrandMM(5, MyI, 1.0, "Wire-")
            Temp.R.Standard = 5 'Canadian
            S.Add(Temp)
            Temp = New SteelStrand
            Temp.SetStrandMM(7, MyI, 1.0, "Wire-")
            Temp.R.Standard = 5 'Canadian
            S.Add(Temp)
            Temp = New SteelStrand
            Temp.SetStrandMM(9, MyI, 1.0, "Wire-")
            Temp.R.Standard = 5 'Canadian
            S.Add(Temp)
        End Sub
        Public Sub SetStrandInch(ByRef Dinch As Double, ByRef MyI As ProjectInformation, ByRef Aeff As Double)
            Dim TempD As Double = Dinch
            ' The input is in inches; any system other than 1 scales by the Dx ratio of index 0 to
            ' index UnitSystem-1, so UnitSystem must be at least 1 for the lookup index to be
            ' valid.
            If MyI.UnitSystem <> 1 Then
                TempD *= UnitConvert(0).Dx / UnitConvert(MyI.UnitSystem - 1).Dx
            End If
            R.D = TempD
            ' Area uses the converted diameter, so Ast is in the project's area unit. Example with
            ' system 1: 0.6 in stays 0.6 in, and pi/4 × 0.6² × 0.76748 ≈ 0.217 in².
            R.Ast = Math.PI / 4 * TempD ^ 2 * Aeff
            ' The label comes from the input diameter, not TempD, so 0.6 is named "0.6 in"
            ' whatever the unit system.
            R.Name = Math.Round(Dinch, 3) & " in"
            AeffectPercent = Aeff
        End Sub
        Public Sub SetStrandMM(ByRef Dmm As Double, ByRef MyI As ProjectInformation, ByRef Aeff As Double)
            Dim TempD As Double = Dmm / 10 'convert to cm
            ' The diameter is in cm before this scaling; system 1 (English) gets inches.
            TempD *= UnitConvert(1).Dx / UnitConvert(MyI.UnitSystem - 1).Dx
            R.D = TempD
            ' Example with UnitSystem 2: both Dx indices are 1, so 15.24 mm gives D = 1.524 cm and
            ' Ast = pi/4 × 1.524² × 0.76748 ≈ 1.40 cm².
            R.Ast = Math.PI / 4 * TempD ^ 2 * Aeff
            ' Rounded to one decimal, 15.24 mm is named "15.2 mm".
            R.Name = Math.Round(Dmm, 1) & " mm"
            AeffectPercent = Aeff
        End Sub
        ''' <summary>
        ''' Sizes the strand exactly like the overload above and puts BaseName1 before the name.
        ''' </summary>
        Public Sub SetStrandMM(ByRef Dmm As Double, ByRef MyI As ProjectInformation, ByRef Aeff As Double, ByVal BaseName1 As String)
            Dim TempD As Double = Dmm / 10 'convert to cm
            TempD *= UnitConvert(1).Dx / UnitConvert(MyI.UnitSystem - 1).Dx
            R.D = TempD
            R.Ast = Math.PI / 4 * TempD ^ 2 * Aeff
            R.Name = BaseName1 & Math.Round(Dmm, 1) & " mm"
            AeffectPercent = Aeff
        End Sub
        Public Sub PopulateComboBox(ByRef S As List(Of SteelStrand), ByRef C As ComboBox, ByRef MyStandard As Integer, ByRef OptAddNoSelection As Boolean)
            C.Items.Clear()
            ' The optional first item shifts combo indices by one from S, and filtering breaks the
            ' index link anyway, so a choice must be mapped back by name through ReturnMatch.
            If OptAddNoSelection Then C.Items.Add("Not selected")
            ' Code 0 lists every strand; any other code lists a strand whose R.Standard equals it
            ' or whose MultStandards holds it, so 3 lists just the two standard-2 metric strands.
            If MyStandard = 0 Then
                For i As Integer = 0 To S.Count - 1
                    C.Items.Add(S(i).R.Name)
                Next
            Else
                Dim FoundS As Boolean
                For i As Integer = 0 To S.Count - 1
                    FoundS = False
                    If S(i).R.Standard = MyStandard Then FoundS = True
                    If S(i).MultStandards.Count > 0 Then
                        For k As Integer = 0 To S(i).MultStandards.Count - 1
                            If S(i).MultStandards(k) = MyStandard Then FoundS = True
                        Next
                    End If
                    If FoundS Then C.Items.Add(S(i).R.Name)
                Next
            End If
        End Sub
        ''' <summary>
        ''' Scans in order and returns the first entry whose name equals LookForS exactly, as the
        ''' object held in S; with no match, such as "Not selected" against the default list, it
        ''' returns a new SteelStrand that no setter has sized.
        ''' </summary>
        Public Function ReturnMatch(ByRef S As List(Of SteelStrand), ByRef LookForS As String) As SteelStrand
            Dim ReturnS As New SteelStrand
            For i As Integer = 0 To S.Count - 1
                If S(i).R.Name = LookForS Then
                    Return S(i)
                End If
            Next
            Return ReturnS
        End Function
    End Class
End Module
End Namespace
