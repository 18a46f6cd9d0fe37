' Holds a table of critical cracking strains for building materials and test conditions, and moves
' it between memory, a delimited text format and XML. Each CriticalCrackingStrainProfile carries a
' test-condition number, a description, reference text and a list of DeformationModeBuilding
' values, each giving a deformation mode with critical, minimum and maximum strain. SetDefaults
' fills a list with ten built-in profiles whose positions match their test-condition numbers.
' Get_eCritical later picks one profile by index and returns its smallest critical strain. The
' text reader must consume fields in exactly the order the matching ToString overload wrote them,
' while the XML readers match elements by name.
Namespace DEEPEX2014
Public Module MOD_CriticalCrackinStrainProfile
    ''' <summary>
    ''' Module-level list visible program-wide; it starts empty and is filled only when passed to
    ''' SetDefaults, FromString or ReadXMLlist.
    ''' </summary>
    Public CriticalCrackingStrainProfiles As New List(Of CriticalCrackingStrainProfile)
    Public Class CriticalCrackingStrainProfile
        ''' <summary>
        ''' Mode numbers double as indices into ModeDescribeS, so each constant's value must match
        ''' the position of its name in that array.
        ''' </summary>
        Public Const ModeDeform_0TensileFromFlexure As Integer = 0
        Public Const ModeDeform_1DiagonalTensile As Integer = 1
        Public Const ModeDeform_2Shear_Approx As Integer = 2
        Public Const ModeDeform_3Shear_Distort As Integer = 3
        Public Const ModeDeform_4ShearStrain As Integer = 4
        Public Const ModeDeform_5TensionFromFlexure As Integer = 5
        Public Const ModeDeform_6Tension As Integer = 6
        Public Const ModeDeform_7PrincipalTensile As Integer = 7
        ''' <summary>
        ''' Eight names, one per mode constant 0 to 7; every SetFrom_N copies its Describe from here
        ''' by mode number, so a Mode outside 0..7 would throw IndexOutOfRangeException there.
        ''' </summary>
        Public Shared ModeDescribeS As String() = New String(7) {"Tensile from flexure", "Diagonal tensile", "Shear approximation", "Shear distortions", "Shear strain", "Tension from flexure", "Tension", "Principal strain"}

        ''' <summary>
        ''' Each condition number matches the SetFrom_N method with the same digit, and SetDefaults
        ''' places each profile at the list index equal to its number.
        ''' </summary>
        Public Const TestCond_0BrickBuilding_LH_greater3 As Integer = 0
        Public Const TestCond_1HollowTile_ClinkerBlock_BrickWork As Integer = 1
        Public Const TestCond_2FullScaleBrickWalls_withConcreteBeams_LHbetween1p2_3 As Integer = 2
        Public Const TestCond_3ConcreteBeamsSupportingBrickWalls As Integer = 3
        Public Const TestCond_4Fibreboard_or_Plywood_OnWoodFrame As Integer = 4
        Public Const TestCond_5Gypsum_Fibreboard_on_WoodFrame As Integer = 5
        Public Const TestCond_6StructClayTilesWithCementLimeMortar As Integer = 6
        Public Const TestCond_7ClayBrickWithCementLimeMortar As Integer = 7
        Public Const TestCond_8CementLime_MortaredConcreteBlocks As Integer = 8
        Public Const TestCond_9FullScaleBrickWallInFieldTest As Integer = 9
        Public TestConditions As Integer
        Public Describe As String
        Public Ref As String
        ''' <summary>
        ''' Every built-in profile gets at least one mode; ReturnMinEcrit, and through it
        ''' Get_eCritical, reads element 0 without checking.
        ''' </summary>
        Public ModeOfDeformation As New List(Of DeformationModeBuilding)
        ''' <summary>
        ''' Instance method that leaves its own fields untouched; it clears L and rebuilds it with
        ''' ten fresh profiles in order 0 to 9, so afterwards L(k).TestConditions equals k. L is
        ''' ByRef, but only the list's contents change.
        ''' </summary>
        Public Sub SetDefaults(ByRef L As List(Of CriticalCrackingStrainProfile))
            L.Clear()
            Dim A As New CriticalCrackingStrainProfile
            A.SetFrom_0()
            L.Add(A)
            Dim B As New CriticalCrackingStrainProfile
            B.SetFrom_1()
            L.Add(B)
            Dim C As New CriticalCrackingStrainProfile
            C.SetFrom_2()
            L.Add(C)
            Dim D As New CriticalCrackingStrainProfile
            D.SetFrom_3()
            L.Add(D)
            Dim E As New CriticalCrackingStrainProfile
            E.SetFrom_4()
            L.Add(E)
            Dim F As New CriticalCrackingStrainProfile
            F.SetFrom_5()
            L.Add(F)
            Dim G As New CriticalCrackingStrainProfile
            G.SetFrom_6()
            L.Add(G)
            Dim H As New CriticalCrackingStrainProfile
            H.SetFrom_7()
            L.Add(H)
            Dim I As New CriticalCrackingStrainProfile
            I.SetFrom_8()
            L.Add(I)
            Dim J As New CriticalCrackingStrainProfile
            J.SetFrom_9()
            L.Add(J)
        End Sub

        ''' <summary>
        ''' Each SetFrom_N appends to ModeOfDeformation without clearing it, so on a fresh instance
        ''' it leaves exactly the modes it creates, and a second call would add them again. Where a
        ''' single value is given, eMIN and eMax are set equal to eCrit.
        ''' </summary>
        Public Sub SetFrom_0()
            TestConditions = 0
            Describe = "Brick buildings with L/H>3"
            Ref = "16. D.E. POLSHIN and R.A. TOKAR: Maximum allowable non-uniform settlement of structures, Proc of the 4th Int. conference on Soil Mechanics and Found. Eng, 1957, Vol. 1, 402-405"
            Dim A As New DeformationModeBuilding
            A.Mode = 0
            A.eCrit = 0.0005
            A.eMIN = A.eCrit
            A.eMax = A.eCrit
            A.Describe = ModeDescribeS(A.Mode)
            ModeOfDeformation.Add(A)
        End Sub
        Public Sub SetFrom_1()
            TestConditions = 1
            Describe = "Full scale frames with brick in-fill"
            Ref = "17. R.J. MAINSTONE: On the stiffness and strenghs of in-filled frames, Proc. of the Inst. of Civ. Engrs., 1971, Supplemental Vol. IV, Paper 7360S, 57-90" & vbCrLf & "18. R.J. MAINSTONE and G.A. WEEKS: The influence of bounding frame on the racking stiffness and strengths of brick walls, Proc. of the 2nd Int. Brick and Masonry Conf., England, 1970, 165-171"
            Dim A As New DeformationModeBuilding
            A.Mode = 1
            A.eCrit = 0.001
            A.eMIN = 0.0008100000000000001
            A.eMax = 0.0013700000000000001
            A.Describe = ModeDescribeS(A.Mode)
            ModeOfDeformation.Add(A)
            Dim B As New DeformationModeBuilding
            B.Mode = 2
            B.eCrit = 0.0021
            B.eMIN = 0.0016
            B.eMax = 0.0027
            B.Describe = ModeDescribeS(B.Mode)
            ModeOfDeformation.Add(B)
        End Sub
        Public Sub SetFrom_2()
            TestConditions = 2
            Describe = "Full brick walls with supporting concrete beams 1.2 <L/H<3"
            Ref = "19. J. BURHOUSE: Composite action between brick panel walls amd their supporting beams, Proc., Inst. of Civ. Engrs, 1969, Part. III, 5, 782-783"
            Dim A As New DeformationModeBuilding
            A.Mode = 0
            A.eCrit = 0.00049
            A.eMIN = 0.00037999999999999997
            A.eMax = 0.0006
            A.Describe = ModeDescribeS(A.Mode)
            ModeOfDeformation.Add(A)
        End Sub
        Public Sub SetFrom_3()
            TestConditions = 3
            Describe = "Concrete beams supporting brick walls"
            Ref = "19. J. BURHOUSE: Composite action between brick panel walls amd their supporting beams, Proc., Inst. of Civ. Engrs, 1969, Part. III, 5, 782-783"
            Dim A As New DeformationModeBuilding
            A.Mode = 0
            A.eCrit = 0.00035000000000000005
            A.eMIN = A.eCrit
            A.eMax = A.eCrit
            A.Describe = ModeDescribeS(A.Mode)
            ModeOfDeformation.Add(A)
        End Sub
        Public Sub SetFrom_4()
            TestConditions = 4
            Describe = "Fibreboard or plywood on wood frame"
            Ref = "20. M. BOZOZUK, Soil shrinkage damages shallow foundations at Ottawa Canada, The Engineering Journal, 1964, Part III, 5, 782-783"
            Dim A As New DeformationModeBuilding
            A.Mode = 4
            A.eCrit = 0.01
            A.eMIN = 0.0066
            A.eMax = 0.0166
            A.Describe = ModeDescribeS(A.Mode)
            ModeOfDeformation.Add(A)
        End Sub
        Public Sub SetFrom_5()
            TestConditions = 5
            Describe = "Gypsum fibreboard on wood frame"
            Ref = "20. M. BOZOZUK, Soil shrinkage damages shallow foundations at Ottawa Canada, The Engineering Journal, 1964, Part III, 5, 782-783"
            Dim A As New DeformationModeBuilding
            A.Mode = 4
            A.eCrit = 0.0053
            A.eMIN = 0.0037
            A.eMax = 0.006999999999999999
            A.Describe = ModeDescribeS(A.Mode)
            ModeOfDeformation.Add(A)
        End Sub
        Public Sub SetFrom_6()
            TestConditions = 6
            Describe = "Structural clay tiles with cement-lime mortar"
            Ref = "20. M. BOZOZUK, Soil shrinkage damages shallow foundations at Ottawa Canada, The Engineering Journal, 1964, Part III, 5, 782-783"
            Dim A As New DeformationModeBuilding
            A.Mode = 4
            A.eCrit = 0.001
            A.eMIN = 0.001
            A.eMax = 0.001
            A.Describe = ModeDescribeS(A.Mode)
            ModeOfDeformation.Add(A)
        End Sub
        Public Sub SetFrom_7()
            TestConditions = 7
            Describe = "Clay brick with cement-lime mortar"
            Ref = "20. M. BOZOZUK, Soil shrinkage damages shallow foundations at Ottawa Canada, The Engineering Journal, 1964, Part III, 5, 782-783"
            Dim A As New DeformationModeBuilding
            A.Mode = 4
            A.eCrit = 0.0015
            A.eMIN = 0.001
            A.eMax = 0.002
            A.Describe = ModeDescribeS(A.Mode)
            ModeOfDeformation.Add(A)
        End Sub
        Public Sub SetFrom_8()
            TestConditions = 8
            Describe = "Cement-lime mortared concrete blocks."
            Ref = "20. M. BOZOZUK, Soil shrinkage damages shallow foundations at Ottawa Canada, The Engineering Journal, 1964, Part III, 5, 782-783"
            Dim A As New DeformationModeBuilding
            A.Mode = 4
            A.eCrit = 0.001
            A.eMIN = 0.001
            A.eMax = 0.001
            A.Describe = ModeDescribeS(A.Mode)
            ModeOfDeformation.Add(A)
        End Sub
        Public Sub SetFrom_9()
            TestConditions = 9
            Describe = "Full scale brick wall in field test"
            Ref = "22. G.S. LITTLEJOHN: Observations on brick walls subjected to mining subsidence, Proc. of the Conf. on settlement of structures, Cambridge, 1974, 384-393" & vbCrLf & "23. G.S. LITTLEJOHN: DiscussionConf. on settlement of structures, Cambridge, 1974, 764-767" & vbCrLf
            Dim A As New DeformationModeBuilding
            A.Mode = 6
            A.eCrit = 0.0002
            A.eMIN = 0.00025
            A.eMax = 0.0003
            A.Describe = ModeDescribeS(A.Mode)
            ModeOfDeformation.Add(A)
        End Sub

        ''' <summary>
        ''' Copies the scalar fields and replaces C's mode list with this profile's entries. Because
        ''' DeformationModeBuilding is a structure, the entries are value copies, and later edits to
        ''' either list's items do not reach the other. If C is Nothing, a new profile is created
        ''' and, being ByRef, handed back to the caller's variable.
        ''' </summary>
        Public Sub CopyTo(ByRef C As CriticalCrackingStrainProfile)
            If C Is Nothing Then C = New CriticalCrackingStrainProfile
            C.TestConditions = TestConditions
            C.Describe = Describe
            C.Ref = Ref
            C.ModeOfDeformation.Clear()
            C.ModeOfDeformation.AddRange(ModeOfDeformation)
        End Sub
        ''' <summary>
        ''' Writes the header line, then Count-1 (not the count), then each profile via the
        ''' two-argument overload, then the closing line. For ten profiles the second line is 9, and
        ''' FromString loops 0 To that value, so it reads ten back. An empty list writes -1 and
        ''' reads back none.
        ''' </summary>
        Public Overloads Function ToString(ByRef DIVS As String, ByRef MyVER As Double, ByRef C As List(Of CriticalCrackingStrainProfile)) As String
            ToString = "*Start: Critical cracking profiles" & vbCrLf
            Dim I As Integer
            Dim II As Integer = C.Count - 1
            ToString = ToString & II & vbCrLf
            For I = 0 To II
                ToString = ToString & C(I).ToString(DIVS, MyVER)
            Next
            ToString = ToString & "End: Critical cracking profiles" & vbCrLf
        End Function
        ''' <summary>
        ''' Per-profile layout: a Describe line; Ref, DIVS and TestConditions on the next line; the
        ''' mode count minus one; then one line per mode with Describe, eCrit, eMax, eMIN and Mode
        ''' separated by DIVS. eMax precedes eMIN, and FromString reads them in that same order.
        ''' Doubles are turned into text by VB's implicit conversion, which follows the current
        ''' culture.
        ''' </summary>
        Public Overloads Function ToString(ByRef DIVS As String, ByRef MyVER As Double) As String
            ' An empty description is replaced by a single space, and this changes the field
            ' itself, so the first line written is never empty.
            If Describe = "" Then Describe = " "
            ToString = Describe & vbCrLf
            ToString = ToString & Ref & DIVS
            ToString = ToString & TestConditions & vbCrLf
            Dim I As Integer
            Dim II As Integer = ModeOfDeformation.Count - 1
            ToString = ToString & II & vbCrLf
            For I = 0 To II
                ToString = ToString & ModeOfDeformation(I).Describe & DIVS
                ToString = ToString & ModeOfDeformation(I).eCrit & DIVS
                ToString = ToString & ModeOfDeformation(I).eMax & DIVS
                ToString = ToString & ModeOfDeformation(I).eMIN & DIVS
                ToString = ToString & ModeOfDeformation(I).Mode & vbCrLf
            Next

        End Function
        ''' <summary>
        ''' S receives the header line and is not used further; the next line is the profile count
        ''' minus one. C is cleared only after that count is converted, so a non-numeric count
        ''' throws InvalidCastException before C is touched. n1 is passed ByRef through every read,
        ''' so fields must be requested in exactly the order ToString wrote them.
        ''' </summary>
        Public Overloads Sub FromString(ByRef e As String, ByRef DIVS As String, ByRef MyVER As Double, ByRef n1 As Integer, ByRef C As List(Of CriticalCrackingStrainProfile))
            Dim S As String = GetTextToCharNew(e, n1, vbCrLf)
            Dim numDEF As Integer = CInt(GetTextToCharNew(e, n1, vbCrLf))
            C.Clear()
            Dim I As Integer
            For I = 0 To numDEF
                Dim X As New CriticalCrackingStrainProfile
                X.FromString(e, DIVS, MyVER, n1)
                C.Add(X)
            Next
            ' Reads the closing line written by the list ToString, so n1 ends up past this block
            ' for whatever follows in e.
            S = GetTextToCharNew(e, n1, vbCrLf)
        End Sub
        Public Overloads Sub FromString(ByRef e As String, ByRef DIVS As String, ByRef MyVER As Double, ByRef n1 As Integer)
            Dim I As Integer
            Describe = GetTextToCharNew(e, n1, vbCrLf)
            ' Ref is read up to DIVS rather than to a line break, so references that join several
            ' entries with vbCrLf, as in profiles 1 and 9, are kept whole in the text format.
            Ref = GetTextToCharNew(e, n1, DIVS)
            ' TestConditions, the three strain fields and Mode are assigned from strings by
            ' implicit conversion, so malformed text throws at the failing field, with earlier
            ' fields already set.
            TestConditions = GetTextToCharNew(e, n1, vbCrLf)
            Dim iCount As Integer = CInt(GetTextToCharNew(e, n1, vbCrLf))
            ModeOfDeformation.Clear()
            ' iCount holds count minus one, so the loop reads iCount+1 modes; a stored -1 leaves
            ' the mode list empty.
            For I = 0 To iCount
                Dim X As New DeformationModeBuilding
                X.Describe = GetTextToCharNew(e, n1, DIVS)
                X.eCrit = GetTextToCharNew(e, n1, DIVS)
                X.eMax = GetTextToCharNew(e, n1, DIVS)
                X.eMIN = GetTextToCharNew(e, n1, DIVS)
                X.Mode = GetTextToCharNew(e, n1, vbCrLf)
                ModeOfDeformation.Add(X)
            Next
        End Sub
        ''' <summary>
        ''' Starts from element 0 and applies Math.Min across all modes, so an empty mode list
        ''' throws ArgumentOutOfRangeException. Example: profile 1 holds 0.001 and 0.0021, so it
        ''' returns 0.001.
        ''' </summary>
        Public Function ReturnMinEcrit() As Double
            ReturnMinEcrit = ModeOfDeformation(0).eCrit
            For I As Integer = 0 To ModeOfDeformation.Count - 1
                ReturnMinEcrit = Math.Min(ReturnMinEcrit, ModeOfDeformation(I).eCrit)
            Next
        End Function
        ''' <summary>
        ''' Wraps all profiles in one GENNAME element whose ID is "list"; each child gets a
        ''' zero-based ID in list order. ReadXMLlist ignores these IDs and rebuilds the order from
        ''' document order.
        ''' </summary>
        Public Shared Sub WriteXMLlist(ByRef wn As Xml.XmlWriter, ByRef GENNAME As String, ByRef L As List(Of CriticalCrackingStrainProfile))
            wn.WriteStartElement(GENNAME)
            wn.WriteAttributeString("ID", "list")
            Dim ID As Integer = -1
            For Each E As CriticalCrackingStrainProfile In L
                ID += 1
                E.WriteToXML(wn, "CriticalCrackingStrainProfile", ID)
            Next
            wn.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Expects the child nodes of the list element, and skips nodes with any other local name.
        ''' L is cleared first, so an empty node list leaves it empty.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef wn As Xml.XmlNodeList, ByRef L As List(Of CriticalCrackingStrainProfile))
            L.Clear()
            For Each N As Xml.XmlNode In wn
                Select Case N.LocalName
                    Case "CriticalCrackingStrainProfile"
                        Dim S As New CriticalCrackingStrainProfile
                        S.ReadXML(N.ChildNodes)
                        L.Add(S)
                    Case Else
                End Select
            Next
        End Sub
        ''' <summary>
        ''' Scalar fields are written as child elements, then one ModeOfDeformation element per mode
        ''' with a zero-based ID, which ReadXML matches by name.
        ''' </summary>
        Public Sub WriteToXML(ByRef wn As Xml.XmlWriter, ByRef GENNAME As String, ByRef ID As String)
            wn.WriteStartElement(GENNAME)
            wn.WriteAttributeString("ID", ID)
            wn.WriteElementString("TestConditions", TestConditions)
            wn.WriteElementString("Describe", Describe)
            wn.WriteElementString("Ref", Ref)
            Dim IX As Integer = -1
            For Each z As DeformationModeBuilding In ModeOfDeformation
                IX += 1
                WriteDeformationModeBuildingToXML(wn, "ModeOfDeformation", IX, z)
            Next
            wn.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Only the mode list is reset here; TestConditions, Describe and Ref keep their current
        ''' values when their elements are absent. Modes are appended in document order.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As Xml.XmlNodeList)
            ModeOfDeformation.Clear()
            For Each N As Xml.XmlNode In wn
                Select Case N.LocalName
                    Case "TestConditions"
                        TestConditions = N.InnerText
                    Case "Describe"
                        Describe = N.InnerText
                    Case "Ref"
                        Ref = N.InnerText
                    Case "ModeOfDeformation"
                        Dim X As New DeformationModeBuilding
                        ReadDeformationModeBuildingXML(N.ChildNodes, X)
                        ModeOfDeformation.Add(X)
                    Case Else
                End Select
            Next
        End Sub
        ''' <summary>
        ''' Numbers reach WriteElementString through implicit conversion to String, and
        ''' ReadDeformationModeBuildingXML converts them back the same way.
        ''' </summary>
        Public Shared Sub WriteDeformationModeBuildingToXML(ByRef wn As Xml.XmlWriter, ByRef GENNAME As String, ByRef ID As String, ByRef D As DeformationModeBuilding)
            wn.WriteStartElement(GENNAME)
            wn.WriteAttributeString("ID", ID)
            wn.WriteElementString("Mode", D.Mode)
            wn.WriteElementString("Describe", D.Describe)
            wn.WriteElementString("eCrit", D.eCrit)
            wn.WriteElementString("eMIN", D.eMIN)
            wn.WriteElementString("eMax", D.eMax)
            wn.WriteEndElement()
        End Sub
        ''' <summary>
        ''' D is ByRef, so the caller's structure is filled in place; a missing element leaves its
        ''' field unchanged, which is zero or Nothing for a new structure. Numeric text is converted
        ''' implicitly and throws if it does not parse.
        ''' </summary>
        Public Shared Sub ReadDeformationModeBuildingXML(ByRef wn As Xml.XmlNodeList, ByRef D As DeformationModeBuilding)
            For Each N As Xml.XmlNode In wn
                Select Case N.LocalName
                    Case "Mode"
                        D.Mode = N.InnerText
                    Case "Describe"
                        D.Describe = N.InnerText
                    Case "eCrit"
                        D.eCrit = N.InnerText
                    Case "eMIN"
                        D.eMIN = N.InnerText
                    Case "eMax"
                        D.eMax = N.InnerText
                    Case Else
                End Select
            Next
        End Sub
        ''' <summary>
        ''' Returns 0.003 for any negative index without touching the list. Larger indices are
        ''' clamped to the last profile, and because MatCritIndex is ByRef, the caller's variable is
        ''' overwritten with the clamped value. Example with the ten defaults: index 12 becomes 9
        ''' and returns 0.0002, while index 1 returns 0.001. An empty list with a non-negative index
        ''' clamps to -1 and throws.
        ''' </summary>
        Public Shared Function Get_eCritical(ByRef C As List(Of CriticalCrackingStrainProfile), ByRef MatCritIndex As Integer) As Double
            Get_eCritical = 0.003
            If MatCritIndex < 0 Then Exit Function
            MatCritIndex = Math.Min(MatCritIndex, C.Count - 1)
            Get_eCritical = C(MatCritIndex).ReturnMinEcrit()
        End Function
    End Class

    ''' <summary>
    ''' Value type, so copies made by assignment or List.Add are independent. Describe is the
    ''' display name taken from ModeDescribeS, and eCrit is the value ReturnMinEcrit compares. eMIN
    ''' and eMax are stored and serialized alongside it but enter no calculation in this module.
    ''' </summary>
    Public Structure DeformationModeBuilding
        Public Mode As Integer
        Public Describe As String
        Public eCrit As Double
        Public eMIN As Double
        Public eMax As Double
    End Structure
End Module
End Namespace
